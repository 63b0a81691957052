' Rebuilds parts of the user control in two ways. One way reconfigures the fluid-property panel
' when a viscosity model is picked. The other fills a ListView with fluids from a source chosen by
' an integer database type. The model handler first hides or disables most model-specific
' controls, then shows only the frames, labels, unit combos and fitting options the chosen model
' value uses. It tints the entry boxes with the highlight color when ParameterData.Highlight is
' set. The list loader clears and refills the given ListView between BeginUpdate and EndUpdate
' from CustomFluidObj, ChempakFluid or RefProp.GetFluidDataList, then selects a starting row and
' focuses the list.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports NationalInstruments
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Common
Imports NationalInstruments.Analysis
Imports System.ServiceModel
Imports RENVEVIA

Partial Friend Class AS_HeatTransferUC
  Inherits System.Windows.Forms.UserControl

  ''' <summary>
  ''' Runs on every selection change of CMB_ViscModel and lays out the panel for the selected item's
  ''' integer value; values outside the cases below are left in the reset state.
  ''' </summary>
  Private Sub CMB_ViscModel_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_ViscModel.SelectedIndexChanged

    Dim TempStock As Integer

    ' With EXE_Mode set, any runtime error later in the handler is skipped and execution resumes
    ' at the next statement.
    If EXE_Mode Then On Error Resume Next

    ' While DoNotChangeSelection is True, changing the combo's selection leaves the layout
    ' untouched.
    If DoNotChangeSelection = True Then
      Exit Sub
    End If


    Dim ColorToUse As System.Drawing.Color
    Dim NOColor As System.Drawing.Color
    Dim HighlightColor As System.Drawing.Color

    ' NOColor is read from TXT_Dryness before cases 1 and 2 below repaint that box.
    NOColor = TXT_Dryness.BackColor
    If ParameterData.Highlight Then
      HighlightColor = GetHighlightColor()
      ColorToUse = HighlightColor
    Else
      ColorToUse = NOColor
    End If

    With CMB_ViscModel
      ' An empty selection falls back to the first entry of AFTList, so TempStock is read from an
      ' actual item's value.
      If .SelectedItem Is Nothing Then
        .SelectedItem = .AFTList(0)
      End If
      TempStock = CMB_ViscModel.SelectedItem.value
    End With


    'reset the form
    FRM_PulpStock.BorderStyle = System.Windows.Forms.BorderStyle.None '"0 - None"
    ' Reset step: most optional controls are hidden and both NSL calculation controls are
    ' disabled, so each Case below only has to turn on what its model uses.
    FRM_Nonnewtonian.BorderStyle = System.Windows.Forms.BorderStyle.None '"0 - None"
    IMG_PowerLaw.visible = False
    IMG_Bingham.visible = False
    LBL_VaporPressure.visible = False
    TXT_VaporPressure.visible = False
    CMB_VaporPressureUnits.visible = False
    LBL_Optional.visible = False
    LBL_PlasticViscosity.visible = False
    BTN_EnterScaledData.visible = False
    LBL_ViscModelValue_HB.visible = False
    TXT_ViscModelValue_HB.visible = False
    CMB_ViscModelUnits_HB.visible = False

    OPT_NSLConstantCalculation_Rheological.Enabled = False
    BTN_NSLConstantCalculation.Enabled = False

    ' In usage type 1 with ComplexityLevel below 100, the fittings, K and NSL calculation frames
    ' are shown and FRM_Nonnewtonian is placed just right of the NSL frame. Equivalent length
    ' becomes the fitting choice if none is checked. Other usage types hide the fittings and K
    ' frames.
    If mvarFormUsageType = 1 Then
      If ComplexityLevel < 100 Then
        FRM_NSLFittings.visible = True
        FRM_KNonNewtonian.visible = True
        FRM_NSLConstantCalculation.Visible = True
        FRM_Nonnewtonian.Left = FRM_NSLConstantCalculation.Left + FRM_NSLConstantCalculation.Width
        If Not OPT_Fittings_EqLen.Checked And Not OPT_Fittings_FrictionRatio.Checked And Not OPT_Fittings_None.Checked Then OPT_Fittings_EqLen.Checked = True
      End If
    Else
      FRM_NSLFittings.visible = False
      FRM_KNonNewtonian.visible = False

    End If

    Select Case TempStock

      ' Values 0, 5 and 7 show only the vapor pressure entry and force the user-defined NSL
      ' option. They disable friction-ratio fittings, first moving a checked friction ratio over
      ' to equivalent length so no disabled option stays selected.
      Case 0, 5, 7

        FRM_PulpStock.visible = False
        FRM_NSLConstantCalculation.Visible = False
        FRM_Nonnewtonian.visible = False
        LBL_VaporPressure.visible = True
        TXT_VaporPressure.visible = True
        CMB_VaporPressureUnits.visible = True
        ' The optional-value label is shown unless GetFluidTypeFromForm returns 5.
        If GetFluidTypeFromForm() <> 5 Then LBL_Optional.visible = True
        OPT_NSLConstantCalculation_User.Checked = True

        If OPT_Fittings_FrictionRatio.Checked Then OPT_Fittings_EqLen.Checked = True
        OPT_Fittings_FrictionRatio.Enabled = False


      ' Value 1 shows the pulp frame together with the correction frame, fills CMB_PulpModel
      ' through LoadDuffyStockText and selects the automatic correction factor.
      Case 1

        FRM_PulpStock.visible = True
        FRM_Correction.visible = True
        FRM_NSLConstantCalculation.Visible = False
        FRM_Nonnewtonian.visible = False
        If mvarFormUsageType = 1 Then FRM_KNonNewtonian.visible = True

        Pipe_Mod.LoadDuffyStockText(CMB_PulpModel)

        OPT_CorrectionFactor_Automatic.Checked = True

        ' Dryness gets the highlight color when highlighting is on, and focus is attempted only
        ' when the box is enabled and visible.
        TXT_Dryness.BackColor = ColorToUse
        With TXT_Dryness
          If .Enabled And .visible Then .Focus()
        End With

        'reset user defined constants
        OPT_NSLConstantCalculation_User.Checked = True


        OPT_Fittings_FrictionRatio.Enabled = True

      ' Value 2 follows value 1 except that the correction frame is hidden, no correction option
      ' is set and the pulp combo is filled by LoadBHStockTextIntoCombo.
      Case 2

        FRM_PulpStock.visible = True
        FRM_NSLConstantCalculation.Visible = False
        FRM_Correction.visible = False
        FRM_Nonnewtonian.visible = False
        If mvarFormUsageType = 1 Then FRM_KNonNewtonian.visible = True


        Pipe_Mod.LoadBHStockTextIntoCombo(CMB_PulpModel)

        TXT_Dryness.BackColor = ColorToUse
        With TXT_Dryness
          If .Enabled And .visible Then .Focus()
        End With

        'reset user defined constants
        OPT_NSLConstantCalculation_User.Checked = True


        OPT_Fittings_FrictionRatio.Enabled = True

      ' Value 3 shows FRM_Nonnewtonian with the power-law image and K and n labels; K gets
      ' viscosity units, while the n unit combo goes through BindStart and BindEnd with nothing
      ' loaded between them and is hidden.
      Case 3

        FRM_PulpStock.visible = False
        FRM_Nonnewtonian.visible = True
        IMG_PowerLaw.visible = True
        If mvarFormUsageType = 1 Then FRM_KNonNewtonian.visible = True
        BTN_EnterScaledData.visible = False
        LBL_ViscModelValue_K.Text = "&K:"
        LBL_ViscModelValue_n.Text = "&n:"

        Units_Mod.Load_Viscosity_Units(CMB_ViscModelUnits_K)
        CMB_ViscModelUnits_n.BindStart()
        CMB_ViscModelUnits_n.BindEnd()
        CMB_ViscModelUnits_n.visible = False

        TXT_ViscModelValue_K.BackColor = ColorToUse
        TXT_ViscModelValue_n.BackColor = ColorToUse

        LBL_VaporPressure.visible = True
        TXT_VaporPressure.visible = True
        CMB_VaporPressureUnits.visible = True


        LBL_Optional.visible = True

        OPT_Fittings_FrictionRatio.Enabled = True

        OPT_NSLConstantCalculation_User.Enabled = True
        ' The rheological option was disabled by the reset step, so it must be re-enabled here
        ' before the current choice can be re-applied.
        OPT_NSLConstantCalculation_Rheological.Enabled = True

        ' Keeps the NSL choice across model switches: Case 1 re-checks the rheological option,
        ' while Case 0 and Case -1 end with the user option checked. For example, moving from
        ' value 3 to value 4 with the rheological option checked leaves it checked.
        Select Case GetOption(FRM_NSLConstantCalculation, -1)
          Case -1

            OPT_NSLConstantCalculation_User.Checked = True

          Case 0

            ClearOptions(FRM_NSLConstantCalculation)
            OPT_NSLConstantCalculation_User.Checked = True
          Case 1

            ClearOptions(FRM_NSLConstantCalculation)
            OPT_NSLConstantCalculation_Rheological.Checked = True
        End Select


        With TXT_ViscModelValue_K
          If .Enabled And .visible Then .Focus()
        End With

      ' Value 4 shows the Bingham image, relabels the two entries as Rc and Sy, loads absolute
      ' pressure units into the n combo and keeps that combo visible, and shows the plastic
      ' viscosity label.
      Case 4
        FRM_PulpStock.visible = False
        FRM_Nonnewtonian.visible = True

        IMG_Bingham.visible = True
        LBL_ViscModelValue_K.Visible = True
        If mvarFormUsageType = 1 Then FRM_KNonNewtonian.visible = True
        BTN_EnterScaledData.visible = False
        LBL_ViscModelValue_K.Text = "Coeff&icient of Rigidity (Rc):"
        LBL_ViscModelValue_n.Text = "Yield Stress (Sy):"

        Units_Mod.Load_Viscosity_Units(CMB_ViscModelUnits_K)
        Units_Mod.Load_PressureAbsolute_Units(CMB_ViscModelUnits_n)
        CMB_ViscModelUnits_n.visible = True

        TXT_ViscModelValue_K.BackColor = ColorToUse
        TXT_ViscModelValue_n.BackColor = ColorToUse

        LBL_VaporPressure.visible = True
        TXT_VaporPressure.visible = True
        CMB_VaporPressureUnits.visible = True


        LBL_Optional.visible = True
        LBL_PlasticViscosity.visible = True

        OPT_Fittings_FrictionRatio.Enabled = True

        OPT_NSLConstantCalculation_User.Enabled = True
        OPT_NSLConstantCalculation_Rheological.Enabled = True
        Select Case GetOption(FRM_NSLConstantCalculation, -1)
          Case -1

            OPT_NSLConstantCalculation_User.Checked = True
          Case 0

            ClearOptions(FRM_NSLConstantCalculation)
            OPT_NSLConstantCalculation_User.Checked = True
          Case 1

            ClearOptions(FRM_NSLConstantCalculation)
            OPT_NSLConstantCalculation_Rheological.Checked = True
        End Select

        With TXT_ViscModelValue_K
          If .Enabled And .visible Then .Focus()
        End With

      ' Value 6 hides every parameter frame and shows BTN_EnterScaledData placed 10 units below
      ' the top of the hidden FRM_Nonnewtonian.
      Case 6
        FRM_NSLConstantCalculation.Visible = False
        FRM_Nonnewtonian.visible = False
        FRM_PulpStock.visible = False
        If mvarFormUsageType = 1 Then FRM_KNonNewtonian.visible = True
        LBL_VaporPressure.visible = True
        TXT_VaporPressure.visible = True
        CMB_VaporPressureUnits.visible = True
        LBL_Optional.visible = True
        OPT_Fittings_FrictionRatio.Enabled = True


        BTN_EnterScaledData.Visible = True
        BTN_EnterScaledData.Top = FRM_Nonnewtonian.Top + 10


      ' Value 8 uses the K and n setup of value 3 plus the HB entry with absolute pressure units.
      ' Only the user NSL option is re-enabled here, so the rheological option stays disabled from
      ' the reset, and the previous NSL choice is not re-applied.
      Case 8
        FRM_PulpStock.visible = False
        FRM_Nonnewtonian.visible = True

        LBL_ViscModelValue_HB.visible = True
        TXT_ViscModelValue_HB.visible = True
        CMB_ViscModelUnits_HB.visible = True
        If mvarFormUsageType = 1 Then FRM_KNonNewtonian.visible = True
        BTN_EnterScaledData.visible = False
        LBL_ViscModelValue_K.Text = "&K:"
        LBL_ViscModelValue_n.Text = "&n:"

        Units_Mod.Load_Viscosity_Units(CMB_ViscModelUnits_K)
        CMB_ViscModelUnits_n.BindStart()
        CMB_ViscModelUnits_n.BindEnd()
        Units_Mod.Load_PressureAbsolute_Units(CMB_ViscModelUnits_HB)
        CMB_ViscModelUnits_n.visible = False

        TXT_ViscModelValue_K.BackColor = ColorToUse
        TXT_ViscModelValue_n.BackColor = ColorToUse
        TXT_ViscModelValue_HB.BackColor = ColorToUse

        LBL_VaporPressure.visible = True
        TXT_VaporPressure.visible = True
        CMB_VaporPressureUnits.visible = True


        LBL_Optional.visible = True

        OPT_Fittings_FrictionRatio.Enabled = True

        OPT_NSLConstantCalculation_User.Enabled = True

    End Select

  End Sub

  ''' <summary>
  ''' Refills LocalListView from the source DBType selects. Value 0 gives one fixed row, 1 and 5
  ''' give CustomFluidObj entries filtered by FluidType, 2 and 3 give the ChempakFluid table, and 6
  ''' and 7 give the RefProp fluid list. Any other DBType leaves the list empty. LoadLDB is
  ''' consulted only for 2 and 3.
  ''' </summary>
  Private Sub LoadFluidsIntoList(ByVal DBType As Integer, ByRef LocalListView As System.Windows.Forms.ListView, Optional ByRef LoadLDB As Boolean = True)

    'This subroutine takes a listview box and loads the fluid names according to 
    'the DBType that was passsed in

    If EXE_Mode Then On Error Resume Next

    'let the user know that something is going on.
    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

    'this conserves the resources to put alot of items into the list
    LocalListView.BeginUpdate()

    'dim varibles
    Dim i As Integer
    Dim MyItem As System.Windows.Forms.ListViewItem

    'purge the list before loading it
    LocalListView.Items.Clear()

    'load the list box with the correct fluids according to DBType
    Select Case DBType

      Case 0
        'this is the reset list, use in support database
        MyItem = New System.Windows.Forms.ListViewItem
        MyItem.Text = "User Specified"
        MyItem.Tag = "n1"
        LocalListView.Items.Add(MyItem)

      Case 1
        'load the fluids that were defined in the current dataset

        'define the list view fields
        LocalListView.Columns.Clear()

        If FormDisplayMode = formmodeEnum.formmodeNormal Then
          LocalListView.Columns.Add("Name", LocalListView.Width - 30)
        Else
          LocalListView.Columns.Add("Name", LocalListView.Width - 30)
        End If

        ' CustomFluidObj is walked from index 1 to NumCustomFluids, and only entries whose
        ' FluidType is 1 become rows.
        For i = 1 To NumCustomFluids

          With CustomFluidObj(i)

            If .FluidType = 1 Then
              MyItem = New System.Windows.Forms.ListViewItem
              MyItem.Text = .FluidName
              MyItem.Tag = .DBSourceNum
              ' The Tag ends up as n plus the number of rows already added, e.g. the third
              ' matching fluid gets n2; the later Sort reorders rows without changing these tags.
              MyItem.Tag = "n" & CommonStrings.ToSTR(LocalListView.Items.Count)
              LocalListView.Items.Add(MyItem)
            End If

          End With

        Next i

        'sort the items in the list
        LocalListView.Sort()

      Case 2, 3
        'if ChempakStatus = True then we are going to fill the fluid list with
        'fluids directly from the Chempak dll object instead of the dat files.

        'fill the fluid list
        LocalListView.Visible = False

        LocalListView.Columns.Clear()
        LocalListView.Columns.Add("Name")
        LocalListView.Columns.Add("Synonym #1")
        LocalListView.Columns.Add("Synonym #2")
        LocalListView.Columns.Add("Formula")
        LocalListView.Columns.Add("Structure")


        ' When ChempakStatus is 1, the table is loaded from disk if NumChempakFluids is still 0;
        ' any other status gives a single placeholder row.
        If ChempakStatus = 1 Then

          If NumChempakFluids = 0 Then
            LoadChempakFluidsFromDisk()
          End If

          Dim CountOfValidFluids As Integer
          CountOfValidFluids = 0

          For i = 1 To NumChempakFluids

            If Not String.IsNullOrEmpty(ChempakFluid(i).Name) Then
              ' Entries with empty names are skipped, and when LoadLDB is False indices 601
              ' through 755 are skipped too, e.g. index 700 appears only when LoadLDB is True
              ' while index 756 always qualifies.
              If LoadLDB = True Or i <= 600 Or i > 755 Then
                CountOfValidFluids = CountOfValidFluids + 1
                MyItem = New System.Windows.Forms.ListViewItem
                With MyItem
                  .Text = ChempakFluid(i).Name
                  ' Name and Tag both carry MixKey(0, 0) followed by the table index, which ties
                  ' each row back to its ChempakFluid entry.
                  .Name = MixKey(0, 0) & CommonStrings.ToSTR(i)
                  .Tag = MixKey(0, 0) & CommonStrings.ToSTR(i)
                  .SubItems.Add(ChempakFluid(i).Synonym1)
                  .SubItems.Add(ChempakFluid(i).Synonym2)
                  .SubItems.Add(ChempakFluid(i).Formula)
                  .SubItems.Add(ChempakFluid(i).FluidStructure)
                  ' For DemoType 1 or 3, fluids accepted by IsChempakDemoFluid get image index 1
                  ' and a leading space in their text.
                  If (DemoType = 1 Or DemoType = 3) AndAlso IsChempakDemoFluid(ChempakFluid(i).Name) Then
                    MyItem.ImageIndex = 1
                    .Text = " " & .Text
                  End If

                  LocalListView.Items.Add(MyItem)
                End With
              End If
            End If

          Next i
        Else
          MyItem = New System.Windows.Forms.ListViewItem
          MyItem.Text = "No Chempak Fluids Available"
          LocalListView.Items.Add(MyItem)
        End If

        ' The list stays hidden while Chempak rows are added and is shown again here; this branch
        ' does not sort, so rows keep table order.
        LocalListView.Visible = True
      ' The fixed user-specified row comes first with tag n0, and FluidType 5 fluids follow as n1,
      ' n2 and so on; with no sort afterward, the fixed row stays on top.
      Case 5
        'define the list view fields
        LocalListView.Columns.Clear()
        LocalListView.Columns.Add("Name")

        'add the (user specified bayer liquor) item
        MyItem = New System.Windows.Forms.ListViewItem
        MyItem.Text = "(User Specified Bayer Liquor)"
        MyItem.Tag = 0
        MyItem.Tag = "n0"
        LocalListView.Items.Add(MyItem)

        For i = 1 To NumCustomFluids
          With CustomFluidObj(i)

            If .FluidType = 5 Then

              MyItem = New System.Windows.Forms.ListViewItem
              MyItem.Text = .FluidName
              MyItem.Tag = .DBSourceNum
              MyItem.Tag = "n" & CommonStrings.ToSTR(LocalListView.Items.Count)
              LocalListView.Items.Add(MyItem)
            End If

          End With

        Next i

      Case 6, 7
        LocalListView.Columns.Clear()
        LocalListView.Columns.Add("Name")
        LocalListView.Columns.Add("Synonym #1")
        LocalListView.Columns.Add("Synonym #2")
        LocalListView.Columns.Add("Formula")
        LocalListView.Columns.Add("Structure")

        'fill the fluid list
        Dim shortName As String
        Dim fullname As String
        Dim [Structure] As String
        Dim Formula As String
        Dim Synonym As String
        ' Each RefProp entry's key is appended to MixKey(0, 0) for Name and Tag. The short name is
        ' the row text, and the full name goes into the column headed Synonym #1, shifting the
        ' synonym, formula and structure one column right.
        For Each fluPair As KeyValuePair(Of Long, RefProp.RefPropFluidData) In RefProp.GetFluidDataList
          Dim key As Long = fluPair.Key
          Dim rpFluData As RefProp.RefPropFluidData = fluPair.Value
          shortName = rpFluData.ShortName
          fullname = rpFluData.FullName
          [Structure] = rpFluData.FluidStructure
          Formula = rpFluData.ChemicalFormula
          Synonym = rpFluData.Synonym
          Dim FluidItem As New ListViewItem
          With FluidItem
            .Text = shortName
            .Name = MixKey(0, 0) & CommonStrings.ToSTR(key)
            .Tag = MixKey(0, 0) & CommonStrings.ToSTR(key)
            .SubItems.Add(fullname)
            .SubItems.Add(Synonym)
            .SubItems.Add(Formula)
            .SubItems.Add([Structure])
          End With
          LocalListView.Items.Add(FluidItem)
        Next

        LocalListView.Sort() 'sort the list alphabetically
    End Select

    'Resize the column to its longest item
    LocalListView.AutoResizeColumns(Windows.Forms.ColumnHeaderAutoResizeStyle.ColumnContent)

    'let the other things on the form update again
    LocalListView.EndUpdate()

    'selects the first item in the list
    If LocalListView.Items.Count > 0 Then
      ' DBType 6 selects and scrolls to the first row whose text begins with water, found by
      ' FindItemWithText's prefix search; every other type, including 7, selects the first row.
      Select Case DBType
        Case 6 'ref
          LocalListView.Items.Item(LocalListView.FindItemWithText("water").Index).Selected = True
          LocalListView.Items.Item(LocalListView.FindItemWithText("water").Index).EnsureVisible()
        Case Else
          LocalListView.Items(0).Selected = True
      End Select
    End If

    'if the listbox is still enabled, send focus to it
    With LocalListView

      ' Focus moves to the list only when it is enabled and visible.
      If .Enabled And .Visible Then .Focus()
    End With

    'this just puts the mouse back the way it was when we are through loading the list
    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default


  End Sub

End Class
