' Moves values between this viscosity-model user control and the shared SystemData,
' CurrentFluidObj and SolidsObj stores. TransferEnvironmentalData parses the ambient pressure,
' sub-zero density, gravity and Reynolds transition entries into SystemData. LoadBayerFluidInfo
' and LoadSolidProperties work the other way, filling text boxes, option buttons and unit combos
' from the current fluid and the selected solid. InitializeSysPropsForm resets the form's flags,
' creates the local raw data sets (among them the ambient pressure table that
' TransferEnvironmentalData later copies), and sets Loaded so it does its setup only once. Solid
' properties that depend on temperature are evaluated in deg. C.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Util
Imports Northwoods.Go
Imports System.Windows.Forms.DataVisualization
Imports EGIS.ShapeFileLib
Imports EGIS.Projections
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Spreadsheet
Imports C1.Win.C1Ribbon
Imports C1.C1Excel
Imports DevExpress.XtraCharts
Imports DevExpress.Utils.Menu


Partial Friend Class AS_ViscosityModelUC
    Inherits System.Windows.Forms.UserControl

	''' <summary>
	''' Writes the environment entries into SystemData according to which ambient pressure option is
	''' checked. If none of the three options is checked, the pressure and density fields keep their
	''' previous values. Gravity and the Reynolds transitions are written in every case.
	''' </summary>
	Private Sub TransferEnvironmentalData()

        With SystemData
			'Update Ambient Pressure
            If OPT_ConstantAmbientPressure.Checked Then
                ' An empty pressure entry is not an error: the units become "None" and the
                ' pressure falls back to 14.69598 psia. The sub-zero density is reset to 62.4
                ' lbm/ft3 because this mode does not use it.
                .AmbientPressureVariation = APVEnum.ConstantPressure
                If Not String.IsNullOrEmpty(TXT_AmbientPressure.Text) Then
                    .AmbientPressure = CSingle(TXT_AmbientPressure.Text, False, False)
                    .AmbientPressureUnits = CMB_AmbientPressureUnits.Text
                    ' PAmbientPSIA keeps the solver's psia copy, while AmbientPressure and
                    ' AmbientPressureUnits keep what the user typed for redisplay.
                    .PAmbientPSIA = ConvertPressure((.AmbientPressure), (.AmbientPressureUnits), "psia", -1)
                Else
                    .AmbientPressureUnits = "None"
                    .PAmbientPSIA = 14.69598
                End If
                .AmbientPressSubZeroDensityUnits = "None"
                .AmbientPressSubZeroDenity_Lbm_p_ft3 = 62.4

            ElseIf OPT_SubZeroDensity.Checked Then
                .AmbientPressureVariation = APVEnum.SubZeroDensity
                If Not String.IsNullOrEmpty(TXT_AmbientPressure.Text) Then
                    .AmbientPressure = CSingle(TXT_AmbientPressure.Text, False, False)
                    .AmbientPressureUnits = CMB_AmbientPressureUnits.Text
                    .PAmbientPSIA = ConvertPressure((.AmbientPressure), (.AmbientPressureUnits), "psia", -1)
                Else
                    .AmbientPressureUnits = "None"
                    .PAmbientPSIA = 14.69598
                End If

                ' The density is stored as entered and also scaled into lbm/ft3 by the factor for
                ' its units. An empty entry gives the same 62.4 lbm/ft3 default as the
                ' constant-pressure mode.
                If Not String.IsNullOrEmpty(TXT_SubZeroDensity.Text) Then
                    .AmbientPressSubZeroDensity = CSingle(TXT_SubZeroDensity.Text, False, False)
                    .AmbientPressSubZeroDensityUnits = CMB_SubZeroDensityUnits.Text
                    .AmbientPressSubZeroDenity_Lbm_p_ft3 = (.AmbientPressSubZeroDensity) * Convert_To_lbm_ft3((.AmbientPressSubZeroDensityUnits))
                Else
                    .AmbientPressSubZeroDensityUnits = "None"
                    .AmbientPressSubZeroDenity_Lbm_p_ft3 = 62.4
                End If
            ElseIf OPT_PAmbientTable.Checked Then
                ' In table mode the single-value fields get their defaults, so the table is the
                ' only source. SystemData receives a copy of the form's local table and converts
                ' that copy, leaving mvarLocalPAmbientTable in the user's units.
                .AmbientPressureVariation = APVEnum.UseTable
                .AmbientPressureUnits = "None"
                .PAmbientPSIA = 14.69598
                .AmbientPressSubZeroDensityUnits = "None"
                .AmbientPressSubZeroDenity_Lbm_p_ft3 = 62.4
                .AmbientPressureTable.CopyMeFrom(mvarLocalPAmbientTable)
                .AmbientPressureTable.SetupArraysInSolverUnits(-1, -1, -1, False, -1)
            End If
	        
            'Variable G
            If VariableGUsed Then
                ' Variable gravity counts as present only when it is enabled and its table holds
                ' at least one data point. An empty table is treated as no variable gravity.
                If .VariableGTable.NumDataPoints >= 1 Then
                    .VariableGExists = True
                Else
                    .VariableGExists = False
                End If
            Else
                .VariableGExists = False
            End If

            If Not String.IsNullOrEmpty(TXT_Gravity.Text) Then
                .Gravity = CSingle(TXT_Gravity.Text, False, False)
            Else
                ' A blank gravity entry is stored as 0, not left at the previous value.
                .Gravity = 0
            End If
            .ReTransLam = CSingle(TXT_Laminar.Text, False, False)
            .ReTransTurb = CSingle(TXT_Turbulent.Text, False, False)
        End With
    End Sub
	
	''' <summary>
	''' Fills the Bayer liquor boxes from the current fluid, locks them for read-only or
	''' database-sourced fluids, and then loads the solid data at the system temperature.
	''' </summary>
	Private Sub LoadBayerFluidInfo()
		
		Dim BayerEnabledFlag As Boolean
		
		Dim Temperature As Single

        ' In EXE mode errors are skipped, so a failing control or conversion leaves that field as
        ' it was and the remaining fields still load.
        If EXE_Mode = True Then On Error Resume Next
        Call EnableControlsInContainer(Nothing, FRM_BayerLiquor, True, False, True)
		
		With CurrentFluidObj
			TXT_BayerTA.Text = ToSTR(.BayerTA)
			TXT_BayerTC.Text = ToSTR(.BayerTC)
			TXT_BayerA.Text = ToSTR(.BayerA)
			TXT_BayerCl.Text = ToSTR(.BayerCl)
			TXT_BayerSO4.Text = ToSTR(.BayerSO4)
			TXT_BayerTOC.Text = ToSTR(.BayerTOC)
			
			' Any DBSourceNum above zero locks the boxes, just as FluidReadOnly does, because
			' those fluids are not user-edited.
			If .FluidReadOnly Or .DBSourceNum > 0 Then
				BayerEnabledFlag = False
			Else
				BayerEnabledFlag = True
			End If
			Call EnableTextBox(TXT_BayerTA, BayerEnabledFlag, False, False)
			Call EnableTextBox(TXT_BayerTC, BayerEnabledFlag, False, False)
			Call EnableTextBox(TXT_BayerA, BayerEnabledFlag, False, False)
			Call EnableTextBox(TXT_BayerCl, BayerEnabledFlag, False, False)
			Call EnableTextBox(TXT_BayerSO4, BayerEnabledFlag, False, False)
			Call EnableTextBox(TXT_BayerTOC, BayerEnabledFlag, False, False)
			
			' The solid data is always evaluated in deg. C. When the system temperature has no
			' usable units, 0 deg. C is passed instead.
			If UnitsExist(SystemData.TemperatureUnits) Then
                Temperature = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. C")
			Else
				Temperature = 0
			End If
			Call LoadSolidInfo(Temperature)
		End With 'fluid object

	End Sub
	
	''' <summary>
	''' Reduces each solid unit combo to a single entry: kg/m3 for density and mm for both particle
	''' sizes. Selecting index 0 therefore picks that only entry.
	''' </summary>
	Private Sub LoadBayerOverrideUnits()
		
		Dim LocalSourceUnits As String
		LocalSourceUnits = Units_Mod.GetCustomDisplayUnit(UnitTypeEnum.UnitsW, "kg/m3")
		With CMB_SolidDensityUnits
			' BindStart and BindEnd bracket the list change, and the list is then rebuilt holding
			' just the one unit.
			.BindStart()
			.AFTListAdd(LocalSourceUnits, "kg/m3", Units_Mod.GetUnitIndex(UnitTypeEnum.UnitsW, "kg/m3"))
			.BindEnd()
			.SelectedIndex = 0
		End With 'CMB_SolidDensityUnits
		
		LocalSourceUnits = Units_Mod.GetCustomDisplayUnit(UnitTypeEnum.UnitsD, "mm")
		With CMB_SolidD50Units
			.BindStart()
			.AFTListAdd(LocalSourceUnits, "mm", Units_Mod.GetUnitIndex(UnitTypeEnum.UnitsD, "mm"))
			.BindEnd()
			.SelectedIndex = 0
		End With 'CMB_SolidD50Units
		
		' D85 uses the same size units as D50, so the mm display string already in
		' LocalSourceUnits is reused.
		With CMB_SolidD85Units
			.BindStart()
            .AFTListAdd(LocalSourceUnits, "mm", Units_Mod.GetUnitIndex(UnitTypeEnum.UnitsD, "mm"))
            .BindEnd()
			.SelectedIndex = 0
		End With 'CMB_SolidD85Units
	End Sub

	''' <summary>
	''' Shows one property of the solid chosen in CMB_SolidName, or all of them when LocalType is
	''' -1. A solid index of 0 or below counts as no solid, and the fields are cleared only in the
	''' all-properties case.
	''' </summary>
	Private Sub LoadSolidProperties(ByRef LocalType As solidsPropertyEnum)
		Dim TempIndex As Integer

		Dim TempSolid As Solid
		Dim TempValue As Single
		Dim BoolFlag As Boolean
		Dim LocalTemperatureEntry As String
		Dim LocalTemperatureUnits As String

        Dim tmpTemperature As Single

        '(Set Temperature value in deg c)
        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
            LocalTemperatureEntry = TXT_SimpleTemperature.Text.Trim
            LocalTemperatureUnits = CMB_SimpleTemperatureUnits.Text
        Else
            LocalTemperatureEntry = TXT_Temperature.Text.Trim
            LocalTemperatureUnits = CMB_TemperatureUnits.Text
        End If

        ' BoolFlag records whether a usable temperature exists. Without one, density and bulk
        ' modulus are left blank, since both are evaluated at a temperature; particle sizes and
        ' the other values are still shown.
        If Not String.IsNullOrEmpty(LocalTemperatureEntry) And UnitsExist(LocalTemperatureUnits) = True Then
            BoolFlag = True
            tmpTemperature = ConvertTemperature(CSingle(LocalTemperatureEntry, False, False), LocalTemperatureUnits, "deg. C")
        Else
            BoolFlag = False
        End If

		' The temperature is read before this check, but nothing is shown unless a solid is
		' selected.
		If CMB_SolidName.SelectedIndex < 0 Then Exit Sub
		
		TempIndex = CMB_SolidName.SelectedItem.Value
		If TempIndex > 0 Then
            TempSolid = SolidsObj(TempIndex)
            If LocalType = -1 Or LocalType = solidsPropertyEnum.SolidsPropertyDensity Then
                With TempSolid
                    'Output Density
                    If UnitsExist(.DensityUnits) Then
						' The combo follows the solid's own density units and falls back to the
						' preferred weight-density units when the solid has none.
						Change_ComboBox_ListIndex(CMB_SolidDensityUnits, .DensityUnits, False, False, False)
					Else
						Change_ComboBox_ListIndex(CMB_SolidDensityUnits, ParameterData.PreferredUnits(UnitTypeEnum.UnitsW), False, False, False)
					End If
					If BoolFlag = True Then
                        TempValue = .GetDensityValue(tmpTemperature)
						' Values below 0.001 or at 10000 and above use scientific notation. For
						' example, 2650 shows as "2650.0", while 12345 shows as "1.2345e+04" and
						' 0.0005 as "5.0000e-04".
						If TempValue < 0.001 Or TempValue >= 10000 Then
							TXT_SolidDensity.Text = Format(TempValue, "0.0000e+00")
						Else
							TXT_SolidDensity.Text = Format(TempValue, "###0.0####")
						End If
					Else
						TXT_SolidDensity.Text = ""
					End If
				End With
			End If
			
            If LocalType = -1 Or LocalType = solidsPropertyEnum.solidsPropertyD50 Then
				With TempSolid
					'Update D50
					If UnitsExist(.d50d85Units) Then
						Change_ComboBox_ListIndex(CMB_SolidD50Units, .d50d85Units, False, False, False)
						' TempD50D85Units remembers the units of the sizes being shown. It is
						' changed only when the solid has valid units; otherwise it keeps its last
						' value, which starts as "None".
						TempD50D85Units = .d50d85Units
					Else
						Change_ComboBox_ListIndex(CMB_SolidD50Units, ParameterData.PreferredUnits(UnitTypeEnum.UnitsD), False, False, False)
					End If
					' A size appears only when it is positive and its units are valid, so 0 or a
					' unitless size leaves the box blank.
					If UnitsExist(.d50d85Units) And .d50 > 0 Then
						TXT_SolidD50.Text = ToSTR(.d50)
					Else
						TXT_SolidD50.Text = ""
					End If
				End With
			End If
			
            If LocalType = -1 Or LocalType = solidsPropertyEnum.solidsPropertyD85 Then
				With TempSolid
					'Update D85
					If UnitsExist(.d50d85Units) Then
						Change_ComboBox_ListIndex(CMB_SolidD85Units, .d50d85Units, False, False, False)
						TempD50D85Units = .d50d85Units
					Else
						Change_ComboBox_ListIndex(CMB_SolidD85Units, ParameterData.PreferredUnits(UnitTypeEnum.UnitsD), False, False, False)
					End If
					If UnitsExist(.d50d85Units) And .d85 > 0 Then
						TXT_SolidD85.Text = ToSTR(.d85)
					Else
						TXT_SolidD85.Text = ""
					End If
				End With
			End If
	
            If LocalType = -1 Or LocalType = solidsPropertyEnum.solidsPropertyBulkModulus Then
                With TempSolid
                    'Output Bulk Modulus
                    If UnitsExist(.BulkModulusUnits) Then
                        Change_ComboBox_ListIndex(CMB_SolidBulkModulusUnits, .BulkModulusUnits, False, False, False)
                    Else
                        Change_ComboBox_ListIndex(CMB_SolidBulkModulusUnits, ParameterData.PreferredUnits(UnitTypeEnum.UnitsK), False, False, False)
                    End If
                    If BoolFlag = True Then
                        ' Bulk modulus follows the same temperature and display rules as density.
                        TempValue = .GetBulkModulusValue(tmpTemperature)
                        If TempValue < 0.001 Or TempValue >= 10000 Then
                            TXT_SolidBulkModulus.Text = Format(TempValue, "0.0000e+00")
                        Else
                            TXT_SolidBulkModulus.Text = Format(TempValue, "###0.0####")
                        End If
                    Else
                        TXT_SolidBulkModulus.Text = ""
                    End If
                End With
            End If

            If LocalType = -1 Or LocalType = solidsPropertyEnum.solidsPropertyVoVs Then
                With TempSolid
                    ' The sign of VoVs selects the terminal-velocity parameter: positive checks
                    ' the Xi option, and negative checks the K option and shows the magnitude. For
                    ' example, -0.3 shows "0.3" with K checked. Zero blanks the box and leaves
                    ' both options as they were.
                    If .VoVs > 0 Then
                        OPT_TermVelParam_Xi.Checked = True
                        ' Options are enabled only under the detailed calculation method. Nothing
                        ' here disables them, so an option enabled earlier stays enabled.
                        If OPT_SlurryCalcMethod_Detailed.Checked = True Then
                            OPT_TermVelParam_Xi.Enabled = True
                        End If
                        TXT_SolidTermVelParam.Text = ToSTR(.VoVs)
                    ElseIf .VoVs < 0 Then
                        OPT_TermVelParam_K.Checked = True
                        If OPT_SlurryCalcMethod_Detailed.Checked = True Then
                            OPT_TermVelParam_K.Enabled = True
                        End If
                        TXT_SolidTermVelParam.Text = ToSTR(System.Math.Abs(.VoVs))
                    Else
                        TXT_SolidTermVelParam.Text = ""
                    End If
                End With
            End If

            If LocalType = -1 Or LocalType = solidsPropertyEnum.solidsPropertyMExponent Then
                ' The box is blanked first so that only the last branch, a user value at or above
                ' both thresholds, shows a number.
                TXT_SolidM.Text = ""
                With TempSolid

                    ' MExponent also encodes a mode. Values below the GetSpecialOutputFlags
                    ' threshold select user entry with an empty box. Values below -0.5 otherwise
                    ' select the calculated method. Any other value is shown as the user's
                    ' exponent.
                    If .MExponent < (GetSpecialOutputFlags(0, True)) Then
                        OPT_SolidMCalc_User.Checked = True
                        If OPT_SlurryCalcMethod_Minimal.Checked = False Then
                            OPT_SolidMCalc_User.Enabled = True
                        End If
                    ElseIf .MExponent < -0.5 Then
                        OPT_SolidMCalc_Calculated.Checked = True
                        OPT_SolidMCalc_Calculated.Enabled = True
                    Else
                        OPT_SolidMCalc_User.Checked = True
                        If OPT_SlurryCalcMethod_Minimal.Checked = False Then
                            OPT_SolidMCalc_User.Enabled = True
                        End If
                        TXT_SolidM.Text = ToSTR(.MExponent)
                    End If
                End With
            End If

            TempSolid = Nothing
        Else
            If LocalType = -1 Then
                ClearSolidProperties()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the form up once. Loaded returns straight out on later calls and is set only after all
    ''' setup, which in EXE mode runs to the end even when steps fail.
    ''' </summary>
    Private Sub InitializeSysPropsForm()


        'Local variables
        Dim SessionSlurryMode As slurrymodeEnum

        If EXE_Mode = True Then On Error Resume Next
        If Loaded Then Exit Sub
        LoadFlag = True
        ChempakInitializedFlag = False

        Cancelled = False
        HeatTransferPropertiesChanged = False

        ' Each call gets fresh local data sets. The ambient pressure table edited here is later
        ' copied into SystemData by TransferEnvironmentalData.
        mvarLocalSlurryMRawData = New RawDataSet
        mvarLocalRheologicalData = New RawDataSet
        mvarLocalPAmbientTable = New RawDataSet

        'Arrange form contents according to current mode.
        SessionSlurryMode = SlurryMode()
        ' The basic and advanced slurry-type options appear only in settling mode. SystemData
        ' decides which one starts checked, and any value other than advanced selects basic.
        If SessionSlurryMode = slurrymodeEnum.slurrymodeSettling Then
            'Settling slurry requires options for slurry type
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

        ArrangeForm()

        'Set up entries for drop-down arrays.
        SetupDemoChempakFluids()
        OPT_Fittings_EqLen.Checked = True

        ' Sorts the available fluids by the first column in ascending order.
        lvwColumnSorter.SortColumn = 0
        lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
        LVW_AvailableFluids.Sort()

        ' Starts the remembered size units as "None"; LoadSolidProperties changes it once a solid
        ' with valid size units is shown.
        TempD50D85Units = "None"

        LocalSlurryMRawDataUsed = 0

        ' The solids, concentration-type and calculation-method combos are filled only for
        ' settling slurries.
        If IsSettlingSlurryMode() = True Then
            'settling slurry setup
            FillSolidsCombo()
            FillConcTypeCombo()

            FillVsmCalcMethodCombo()
        End If

        Loaded = True

    End Sub
	
End Class
