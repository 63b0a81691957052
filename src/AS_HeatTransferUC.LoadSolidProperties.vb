' Moves settings between the heat-transfer user control and shared data. TransferEnvironmentalData
' writes the ambient pressure, variable gravity, gravity and transition entries into SystemData.
' The load routines fill the Bayer liquor, unit and solid property controls from CurrentFluidObj
' and SolidsObj. LoadSolidProperties refreshes one property group, or every group for the New
' value, using the form's temperature converted to deg. C. InitializeSysPropsForm runs once per
' Loaded flag, resets local data sets and flags, and sets TempD50D85Units to "None";
' LoadSolidProperties later replaces it with a solid's size units.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports EngineeringMathematics.VectorMath
Imports NationalInstruments.Analysis.Math
Imports System.Xml.Serialization
Imports Config

Partial Class AS_HeatTransferUC
  Inherits System.Windows.Forms.UserControl


#Region "ListView sorting"

  'Create an instance of column sorter

#End Region

  ''' <summary>
  ''' Generic property transfer for active components - units are supposed
  ''' to be set as we are doing this
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub TransferEnvironmentalData()

    ' At most one pressure option branch runs; if no option is checked, the pressure and sub-zero
    ' density fields keep their earlier values, while gravity and the transition values below are
    ' still written.
    With SystemData
      If OPT_ConstantAmbientPressure.Checked Then
        .AmbientPressureVariation = AmbientPressureVariationEnum.ConstantPressure

        If Not String.IsNullOrEmpty(TXT_AmbientPressure.Text) Then
          .AmbientPressure = CSingle(TXT_AmbientPressure.Text, False, False)
          .AmbientPressureUnits = CMB_AmbientPressureUnits.Text
          ' PAmbientPSIA always holds psia whatever units were chosen; empty text falls back to
          ' 14.69598 psia with units marked "None".
          .PAmbientPSIA = ConvertPressure(.AmbientPressure, .AmbientPressureUnits, "psia", -1)
        Else
          .AmbientPressureUnits = "None"
          .PAmbientPSIA = 14.69598F
        End If

        ' Constant pressure mode has no sub-zero density entry, so the lbm/ft3 value is reset to
        ' its 62.4 default.
        .AmbientPressSubZeroDensityUnits = "None"
        .AmbientPressSubZeroDenity_Lbm_p_ft3 = 62.4F

      ElseIf OPT_SubZeroDensity.Checked Then
        .AmbientPressureVariation = AmbientPressureVariationEnum.SubZeroDensity
        If Not String.IsNullOrEmpty(TXT_AmbientPressure.Text) Then
          .AmbientPressure = CSingle(TXT_AmbientPressure.Text, False, False)
          .AmbientPressureUnits = CMB_AmbientPressureUnits.Text
          .PAmbientPSIA = ConvertPressure(.AmbientPressure, .AmbientPressureUnits, "psia", -1)
        Else
          .AmbientPressureUnits = "None"
          .PAmbientPSIA = 14.69598F
        End If

        If Not String.IsNullOrEmpty(TXT_SubZeroDensity.Text) Then

          .AmbientPressSubZeroDensity = CSingle(TXT_SubZeroDensity.Text, False, False)
          .AmbientPressSubZeroDensityUnits = CMB_SubZeroDensityUnits.Text
          ' Convert_To_lbm_ft3 supplies a multiplier, so the stored value is the entry times the
          ' factor for its units.
          .AmbientPressSubZeroDenity_Lbm_p_ft3 = .AmbientPressSubZeroDensity * Convert_To_lbm_ft3(.AmbientPressSubZeroDensityUnits)
        Else
          .AmbientPressSubZeroDensityUnits = "None"
          .AmbientPressSubZeroDenity_Lbm_p_ft3 = 62.4F
        End If

      ElseIf OPT_PAmbientTable.Checked Then
        ' Table mode ignores the pressure and density text boxes and stores the same defaults used
        ' for empty entries.
        .AmbientPressureVariation = AmbientPressureVariationEnum.UseTable

        .AmbientPressureUnits = "None"
        .PAmbientPSIA = 14.69598F

        .AmbientPressSubZeroDensityUnits = "None"
        .AmbientPressSubZeroDenity_Lbm_p_ft3 = 62.4F

        ' The table is copied from the local working set first, so the solver-unit conversion on
        ' the next line acts on SystemData's table.
        .AmbientPressureTable.CopyMeFrom(mvarLocalPAmbientTable)
        .AmbientPressureTable.SetupArraysInSolverUnits(-1, -1, -1, False, -1)
      End If

      ' VariableGExists uses -1 for true and 0 for false; it is -1 only when variable gravity is
      ' used and its table has at least one point.
      If VariableGUsed Then
        If .VariableGTable.NumDataPoints >= 1 Then
          .VariableGExists = -1
        Else
          .VariableGExists = 0
        End If
      Else
        .VariableGExists = 0
      End If

      ' Empty gravity text stores 0.
      If Not String.IsNullOrEmpty(TXT_Gravity.Text) Then
        .Gravity = CSingle(TXT_Gravity.Text, False, False)
      Else
        .Gravity = 0
      End If
      .ReTransLam = CSingle(TXT_Laminar.Text, False, False)
      .ReTransTurb = CSingle(TXT_Turbulent.Text, False, False)
    End With

  End Sub

#Region "Bayer Properties"
  Private Sub LoadBayerFluidInfo()
    ' In EXE mode errors are skipped, so loading continues past a failing field.
    If EXE_Mode Then
      On Error Resume Next
    End If
    dim diff As Single
    Dim TempEnabled As Boolean


    EnableControlsInContainer(Nothing, FRM_BayerLiquor, True, False, True)

    With CurrentFluidObj

      'If the fluid is read in from the DB, open the TXT boxes but set them to read only
      TXT_BayerTA.Text = .BayerTA.ToSTR()
      TXT_BayerTC.Text = .BayerTC.ToSTR()
      TXT_BayerA.Text = .BayerA.ToSTR()
      TXT_BayerCl.Text = .BayerCl.ToSTR()
      TXT_BayerSO4.Text = .BayerSO4.ToSTR()
      TXT_BayerTOC.Text = .BayerTOC.ToSTR()

      ' Values from a read-only fluid, or one with a positive database source number, are shown
      ' but not editable.
      If (.FluidReadOnly) Or (.DBSourceNum > 0) Then
        TempEnabled = False
      Else
        TempEnabled = True
      End If

      EnableTextBox(TXT_BayerTA, TempEnabled, False, False)
      EnableTextBox(TXT_BayerTC, TempEnabled, False, False)
      EnableTextBox(TXT_BayerA, TempEnabled, False, False)
      EnableTextBox(TXT_BayerCl, TempEnabled, False, False)
      EnableTextBox(TXT_BayerSO4, TempEnabled, False, False)
      EnableTextBox(TXT_BayerTOC, TempEnabled, False, False)

      ' diff holds the system temperature in deg. C, or 0 when no temperature units are set, and
      ' is passed to LoadSolidInfo.
      If UnitsExist(SystemData.TemperatureUnits) Then
        diff = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. C")
      Else
        diff = 0
      End If

      Call LoadSolidInfo(diff)

    End With    'End Fluid object

  End Sub
  Private Sub LoadBayerOverrideUnits()
    Dim DisplayUnit As String
    'Load up the custom units for Bayer plant
    'Get standard ChemPak unit and then check for override
    DisplayUnit = GetCustomDisplayUnit(8, "kg/m3")
    ' Each units combo is rebuilt with one entry whose display text may be a custom override while
    ' its stored unit stays fixed, then index 0 is selected.
    With CMB_SolidDensityUnits
      .BindStart()
      .AFTListAdd(DisplayUnit, "kg/m3", GetUnitIndex(8, "kg/m3")) '8 = Density
      .BindEnd()
      .SelectedIndex = 0
    End With

    DisplayUnit = GetCustomDisplayUnit(10, "mm")
    With CMB_SolidD50Units
      .BindStart()
      .AFTListAdd(DisplayUnit, "mm", GetUnitIndex(10, "mm")) '10 = Length
      .BindEnd()
      .SelectedIndex = 0
    End With

    ' D85 reuses the length display unit fetched for D50, since both sizes share one unit.
    With CMB_SolidD85Units
      .BindStart()
      .AFTListAdd(DisplayUnit, "mm", GetUnitIndex(10, "mm")) '10 = Length
      .BindEnd()
      .SelectedIndex = 0
    End With

  End Sub
#End Region 'Bayer Properites

  ''' <summary>
  ''' LocalType picks which property group to refresh; New refreshes all of them, and controls
  ''' outside the chosen group are left untouched.
  ''' </summary>
  Private Sub LoadSolidProperties(ByRef LocalType As solidsPropertyEnum)
    'Notes:  Local property added so Solid properties can be updated without
    '        changing any of the other fields.
    Dim LocalTemp As Single
    Dim UseTemp As Boolean
    Dim LocalTempString As String
    Dim LocalTempUnits As String
    Dim LocalTempValue As Single
    Dim SolidIndex As Integer
    Dim SolidObj As Solid

    'get the temperature if it exists
    If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
      ' In simple-slurry mode the temperature comes from the simple controls, otherwise from the
      ' main temperature controls.
      LocalTempString = TXT_SimpleTemperature.Text.Trim()
      LocalTempUnits = CMB_SimpleTemperatureUnits.Text
    Else
      LocalTempString = TXT_Temperature.Text.Trim()
      LocalTempUnits = CMB_TemperatureUnits.Text
    End If

    ' Density and bulk modulus are filled only when both a temperature and valid units are
    ' present; otherwise their boxes are cleared.
    If Not String.IsNullOrEmpty(LocalTempString) _
    And UnitsExist(LocalTempUnits) Then
      UseTemp = True
      LocalTemp = ConvertTemperature(CSingle(LocalTempString, False, False), LocalTempUnits, "deg. C")
    Else
      UseTemp = False
    End If

    'make sure we get the right solid object
    If CMB_SolidName.SelectedIndex < 0 Then Exit Sub
    SolidIndex = CMB_SolidName.SelectedItem.Value
    If SolidIndex <= 0 Then
      If LocalType = solidsPropertyEnum.[New] Then ClearSolidProperties()
      Exit Sub
    End If
    SolidObj = SolidsObj(SolidIndex)


    If LocalType = solidsPropertyEnum.[New] Or _
    LocalType = solidsPropertyEnum.SolidsPropertyDensity Then
      If UnitsExist(SolidObj.DensityUnits) Then
        'Density units
        Change_ComboBox_ListIndex(CMB_SolidDensityUnits, SolidObj.DensityUnits, False, False, False)
      Else
        Change_ComboBox_ListIndex(CMB_SolidDensityUnits, ParameterData.PreferredUnits(8), False, False, False)
      End If

      'density value
      If UseTemp Then 'use the temp if it exists
        LocalTempValue = SolidObj.GetDensityValue(LocalTemp)
        ' Small, negative or large values use scientific format: 12000 shows as 1.2000e+04, while
        ' 2650 shows as 2650.0.
        If LocalTempValue < 0.001 Or LocalTempValue >= 10000 Then
          TXT_SolidDensity.Text = Format(LocalTempValue, "0.0000e+00")
        Else
          TXT_SolidDensity.Text = Format(LocalTempValue, "###0.0####")
        End If
      Else
        TXT_SolidDensity.Text = ""
      End If

    End If

    If LocalType = solidsPropertyEnum.[New] Or _
    LocalType = solidsPropertyEnum.solidsPropertyD50 Then
      'Units are set for both D50 and D85 by the units of whichever is entered first; they're the same units
      'D50 units
      If UnitsExist(SolidObj.d50d85Units) Then
        Change_ComboBox_ListIndex(CMB_SolidD50Units, SolidObj.d50d85Units, False, False, False)
        ' Records the solid's size units; without valid units the earlier TempD50D85Units value
        ' stays.
        TempD50D85Units = SolidObj.d50d85Units
      Else
        Change_ComboBox_ListIndex(CMB_SolidD50Units, ParameterData.PreferredUnits(10), False, False, False)
      End If

      'd50 value
      If UnitsExist(SolidObj.d50d85Units) And _
      SolidObj.d50 > 0 Then
        TXT_SolidD50.Text = SolidObj.d50.ToSTR()
      Else
        TXT_SolidD50.Text = ""
      End If

    End If

    If LocalType = solidsPropertyEnum.[New] Or _
    LocalType = solidsPropertyEnum.solidsPropertyD85 Then
      'Units are set for both D50 and D85 by the units of whichever is entered first; they're the same units
      'D85 units
      If UnitsExist(SolidObj.d50d85Units) Then
        Change_ComboBox_ListIndex(CMB_SolidD85Units, SolidObj.d50d85Units, False, False, False)
        TempD50D85Units = SolidObj.d50d85Units
      Else
        Change_ComboBox_ListIndex(CMB_SolidD85Units, ParameterData.PreferredUnits(10), False, False, False)
      End If

      'd85 value
      If UnitsExist(SolidObj.d50d85Units) And _
      SolidObj.d85 > 0 Then
        TXT_SolidD85.Text = SolidObj.d85.ToSTR()
      Else
        TXT_SolidD85.Text = ""
      End If

    End If


    If LocalType = solidsPropertyEnum.[New] Or _
    LocalType = solidsPropertyEnum.solidsPropertyBulkModulus Then
      'Bulk Modulus units
      If UnitsExist(SolidObj.BulkModulusUnits) Then
        Change_ComboBox_ListIndex(CMB_SolidBulkModulusUnits, SolidObj.BulkModulusUnits, False, False, False)
      Else
        Change_ComboBox_ListIndex(CMB_SolidBulkModulusUnits, ParameterData.PreferredUnits(12), False, False, False)
      End If

      'Bulk Modulus value
      If UseTemp Then 'use the temp if it exists

        LocalTempValue = SolidObj.GetBulkModulusValue(LocalTemp)
        If LocalTempValue < 0.001 Or LocalTempValue >= 10000 Then
          TXT_SolidBulkModulus.Text = Format(LocalTempValue, "0.0000e+00")
        Else
          TXT_SolidBulkModulus.Text = Format(LocalTempValue, "###0.0####")
        End If
      Else
        TXT_SolidBulkModulus.Text = ""
      End If
    End If

    If LocalType = solidsPropertyEnum.[New] Or _
    LocalType = solidsPropertyEnum.solidsPropertyVoVs Then
      'terminal velocity and parameter
      If SolidObj.VoVs > 0 Then
        OPT_TermVelParam_Xi.Checked = True
        ' The option is enabled only in detailed calculation mode; otherwise only its checked
        ' state changes.
        If OPT_SlurryCalcMethod_Detailed.Checked Then OPT_TermVelParam_Xi.Enabled = True
        TXT_SolidTermVelParam.Text = SolidObj.VoVs.ToSTR()

      ElseIf SolidObj.VoVs < 0 Then
        OPT_TermVelParam_K.Checked = True
        If OPT_SlurryCalcMethod_Detailed.Checked Then OPT_TermVelParam_K.Enabled = True
        TXT_SolidTermVelParam.Text = Math.Abs(SolidObj.VoVs).ToSTR()
      Else
        TXT_SolidTermVelParam.Text = ""
      End If
    End If

    If LocalType = solidsPropertyEnum.[New] Or _
    LocalType = solidsPropertyEnum.solidsPropertyMExponent Then
      ' Cleared first so only the user-value branch refills it.
      TXT_SolidM.Text = ""

      'solid m value;
      'vs. user mode
      If SolidObj.MExponent < GetSpecialOutputFlags(0, True) Then
        OPT_SolidMCalc_User.Checked = True
        If OPT_SlurryCalcMethod_Minimal.Checked = False Then
          OPT_SolidMCalc_User.Enabled = True
        End If
      ElseIf SolidObj.MExponent < -0.5 Then
        OPT_SolidMCalc_Calculated.Checked = True
        OPT_SolidMCalc_Calculated.Enabled = True
      Else
        OPT_SolidMCalc_User.Checked = True
        If OPT_SlurryCalcMethod_Minimal.Checked = False Then
          OPT_SolidMCalc_User.Enabled = True
        End If

        TXT_SolidM.Text = SolidObj.MExponent.ToSTR()
      End If
    End If

    SolidObj = Nothing

  End Sub

  Private Sub InitializeSysPropsForm()
    If EXE_Mode Then
      On Error Resume Next
    End If
    Dim CurrentSlurryMode As slurrymodeEnum
    ' Loaded is set at the end, so later calls return immediately.
    If Loaded Then Exit Sub
    LoadFlag = True
    ChempakInitializedFlag = False
    Cancelled = False
    HeatTransferPropertiesChanged = False
    ' Fresh data sets replace earlier working copies; TransferEnvironmentalData later copies the
    ' pressure table from mvarLocalPAmbientTable.
    mvarLocalSlurryMRawData = New RawDataSet
    mvarLocalRheologicalData = New RawDataSet
    mvarLocalPAmbientTable = New RawDataSet

    'set the slurry type options
    CurrentSlurryMode = SlurryMode()
    ' Basic and Advanced slurry options appear only in settling mode, where the saved slurry type
    ' picks which one is checked.
    If CurrentSlurryMode = slurrymodeEnum.slurrymodeSettling Then
      OPT_SlurryType_Basic.Visible = True
      OPT_SlurryType_Advanced.Visible = True
      If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeAdvanved Then
        OPT_SlurryType_Advanced.Checked = True
      Else
        OPT_SlurryType_Basic.Checked = True
      End If
    Else
      OPT_SlurryType_Basic.Visible = False
      OPT_SlurryType_Advanced.Visible = False

    End If
    Call ArrangeForm()
    Call SetupDemoChempakFluids()

    OPT_Fittings_EqLen.Checked = True
    ' The sorter is configured before Sort so the fluid list is ordered by its first column,
    ' ascending.
    lvwColumnSorter.SortColumn = 0
    lvwColumnSorter.Order = SortOrder.Ascending

    LVW_AvailableFluids.Sort()

    TempD50D85Units = "None"
    LocalSlurryMRawDataUsed = 0

    ' Solids, concentration type and method combos are filled only for settling slurries.
    If IsSettlingSlurryMode() Then
      FillSolidsCombo()
      FillConcTypeCombo()
      FillVsmCalcMethodCombo()
    End If

    Loaded = True
  End Sub

#Region "UserControl Controls Definitions"

#End Region

End Class
