' Fills the fluid-property text boxes of the heat-transfer control from the current fluid object,
' and handles edits to the temperature, pressure and alias fields. For each property, the transfer
' routines read the independent variable from a text box and convert it to the fluid object's
' units. They query the matching getter, where False asks for pure-fluid values and True for
' slurry values, then convert to the unit shown in the combo and format the result. Solids info is
' transferred before any slurry-flagged getter is read. Option Compare Text makes string "=" tests
' case-insensitive, so the demo-fluid name check ignores case.
Option Compare Text

Partial Friend Class AS_HeatTransferUC
	Inherits System.Windows.Forms.UserControl
	
	'Current setup value for the form
	'UPGRADE_WARNING: Dependent module variable CloseFormFlag is being used inside a procedure that has been moved to class module AS_HeatTransferUC.  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3687CAF7-BD60-47B8-BEF8-ACC7A04D4BFA"'
    
    'This string array is required because the chempak function, is_library_fluid,
    'takes a fluid number to indicate which fluid to check on.  Therefore, I need a

	
	Private Sub TransferCustomPropertyData(ByRef CloseFormFlag As Boolean)
		
        Dim NumericDummy As Single
        Dim DensityValue, ViscosityValue, SlurryDensityValue, SlurryViscosityValue As Single
        Dim VaporPressureValue, BulkModulusValue As Single
        Dim RigidityCoefValue As Single
        Dim YieldStressValue As Single
        Dim UnitsString As String
		Dim PhaseCode As Integer
		
		' With EXE_Mode set, a failing step is skipped and the next one runs, so any value whose
		' calculation fails is still displayed from the zero it was given below.
		If EXE_Mode Then On Error Resume Next
		DensityValue = 0
		ViscosityValue = 0
		BulkModulusValue = 0
		VaporPressureValue = 0
		
		' The alias is saved before the fluid is set up and written back straight after, so the
		' user's alias survives whatever the setup call writes into the fluid object.
		Dim myName As String = CurrentFluidObj.FluidNameAlias
        Dim success As Boolean
        ' The fluid is set up from the text of the first node in the project-fluids tree, with
        ' phase index 0.
        Call SetUpCustomFluidData((TVW_ProjectFluids.Nodes(0).Text), CurrentFluidObj, 0, PhaseCode)
        CurrentFluidObj.FluidNameAlias = myName

        'Get the value from the textbox and check if it is a viable numeric value
        Select Case CurrentFluidObj.IndependentVariableType
            ' Every getter below expects its argument in the fluid object's own units, so a
            ' temperature is converted from the combo's unit first. Altitude and head-loss values
            ' are used as typed. If the variable type matches none of these cases, NumericDummy
            ' stays 0.
            Case GlobalDeclarations.independentVariableEnum.ivTemperature
                NumericDummy = ConvertTemperature(CSingle(TXT_Temperature.Text, False, False), CMB_TemperatureUnits.Text, CurrentFluidObj.TemperatureUnits)
            Case GlobalDeclarations.independentVariableEnum.ivAltitude
                NumericDummy = CSingle(TXT_Temperature.Text, False, False)
            Case GlobalDeclarations.independentVariableEnum.ivAbsoluteHeadLoss
                NumericDummy = CSingle(TXT_Temperature.Text, False, False)
        End Select

        'Do Temperature-based transfers
        DensityValue = CurrentFluidObj.GetDensityValue(NumericDummy, False)
        UnitsString = CMB_DensityUnits.Text
        ' Density is converted through lbm/ft3: one factor takes it from the fluid's unit to
        ' lbm/ft3 and the other takes it to the displayed unit. With an empty units combo the
        ' value stays in the fluid's own unit.
        If Not String.IsNullOrEmpty(UnitsString) Then DensityValue = DensityValue * Convert_To_lbm_ft3(CurrentFluidObj.DensityUnits) * Convert_From_lbm_ft3(UnitsString)
        ' Values below 0.001 or at least 10000 show in scientific form, and all others show with
        ' up to five decimals. For example, 0.0005 gives "5.0000e-04", 62.4 gives "62.4" and 12345
        ' gives "1.2345e+04". Zero and negative values fall below 0.001, so 0 shows as
        ' "0.0000e+00".
        If DensityValue < 0.001 Or DensityValue >= 10000.0# Then
            TXT_Density.Text = Format(DensityValue, "0.0000e+00")
        Else
            TXT_Density.Text = Format(DensityValue, "###0.0####")
        End If

        ViscosityValue = CurrentFluidObj.GetViscosityValue(NumericDummy, False)
        UnitsString = CMB_ViscosityUnits.Text
        ' Unlike density, viscosity is always put through both lbm/(s·ft) factors, even when the
        ' units combo is empty.
        ViscosityValue = ViscosityValue * Convert_To_lbm_p_sec_ft(CurrentFluidObj.ViscosityUnits) * Convert_From_lbm_p_sec_ft(UnitsString)
        If ViscosityValue < 0.001 Or ViscosityValue >= 10000.0# Then
            TXT_Viscosity.Text = Format(ViscosityValue, "0.0000e+00")
        Else
            TXT_Viscosity.Text = Format(ViscosityValue, "###0.0####")
        End If

        ' Bulk modulus is shown only when the fluid defines units for it. Otherwise
        ' TXT_BulkModulus keeps whatever text it already had.
        If UnitsExist((CurrentFluidObj.BulkModulusUnits)) Then
            BulkModulusValue = CurrentFluidObj.GetBulkModulusValue(NumericDummy, False)
            UnitsString = CMB_BulkModulusUnits.Text
            BulkModulusValue = ConvertPressure(BulkModulusValue, CurrentFluidObj.BulkModulusUnits, UnitsString, -1)
            If BulkModulusValue < 0.001 Or BulkModulusValue >= 10000.0# Then
                TXT_BulkModulus.Text = Format(BulkModulusValue, "0.0000e+00")
            Else
                TXT_BulkModulus.Text = Format(BulkModulusValue, "###0.0####")
            End If
        End If

        ' Vapour pressure is filled only when the temperature combo's Tag reads as 0, the same
        ' index that TXT_Temperature_Leave validates as a temperature. Both conditions are
        ' evaluated, because And does not short-circuit.
        If (UnitsExist(CurrentFluidObj.VaporPressureUnits) And CInteger(CStr(CMB_TemperatureUnits.Tag), False) = 0) Then
            VaporPressureValue = CurrentFluidObj.GetVaporPressureValue(NumericDummy)
            UnitsString = CMB_VaporPressureUnits.Text
            VaporPressureValue = ConvertPressure(VaporPressureValue, CurrentFluidObj.VaporPressureUnits, UnitsString, -1)
            If VaporPressureValue < 0.001 Or VaporPressureValue >= 10000.0# Then
                TXT_VaporPressure.Text = Format(VaporPressureValue, "0.0000e+00")
            Else
                TXT_VaporPressure.Text = Format(VaporPressureValue, "###0.0####")
            End If
        End If

        'Do displaying for a bingham fluid
        If (FluidIsBingham()) Then
            ' For a Bingham fluid the viscosity-model combo is rebuilt between BindStart and
            ' BindEnd. It holds a single entry, the model text with item data 4, which is then
            ' selected.
            With CMB_ViscModel
                .BindStart()
                .AFTListAdd(ComponentData.SystemData.ViscosityData.GetViscText(4), 4)
                .BindEnd()
                .SelectedIndex = 0
            End With

            If UnitsExist(CurrentFluidObj.RigidityCoefUnits) Then
                RigidityCoefValue = CurrentFluidObj.GetRigidityCoefValue(NumericDummy)
                UnitsString = CMB_ViscModelUnits_K.Text
                ' If the K units combo already shows a unit, the coefficient is scaled by
                ' conversion factor 19 from the fluid's unit to that unit. Otherwise the combo is
                ' switched to the fluid's own unit, so the value needs no conversion.
                If UnitsExist(UnitsString) Then
                    RigidityCoefValue = RigidityCoefValue * GetConversionFactor(19, CurrentFluidObj.RigidityCoefUnits, UnitsString)
                Else 'If the program doesn't have units, add them to the combo
                    ' The box is cleared here, but it is refilled from the unconverted coefficient
                    ' a few lines below.
                    TXT_ViscModelValue_K.Text = ""
                    UnitsString = CurrentFluidObj.RigidityCoefUnits
                    ' If the fluid's unit is not in the list, it is added and the selection is
                    ' tried again, so the combo always ends up showing the unit that the number is
                    ' in.
                    success = Change_ComboBox_ListIndex(CMB_ViscModelUnits_K, UnitsString, False, False, False)
                    If Not success Then
                        CMB_ViscModelUnits_K.Items.Add(UnitsString)
                        success = Change_ComboBox_ListIndex(CMB_ViscModelUnits_K, UnitsString, False, False, False)
                    End If
                End If
                If RigidityCoefValue < 0.001 Or RigidityCoefValue >= 10000.0# Then
                    TXT_ViscModelValue_K.Text = Format(RigidityCoefValue, "0.0000e+00")
                Else
                    TXT_ViscModelValue_K.Text = Format(RigidityCoefValue, "###0.0####")
                End If
            End If
            If UnitsExist(CurrentFluidObj.YieldStressUnits) Then
                YieldStressValue = CurrentFluidObj.GetYieldStressValue(NumericDummy)
                UnitsString = CMB_ViscModelUnits_n.Text
                If UnitsExist(UnitsString) Then
                    ' Yield stress is converted as a pressure, not with a factor table like K. The
                    ' units fallback mirrors the K branch, using the n combo.
                    YieldStressValue = ConvertPressure(YieldStressValue, CurrentFluidObj.YieldStressUnits, UnitsString, -1)
                Else
                    TXT_ViscModelValue_n.Text = ""
                    UnitsString = CurrentFluidObj.YieldStressUnits
                    success = Change_ComboBox_ListIndex(CMB_ViscModelUnits_n, UnitsString, False, False, False)
                    If Not success Then
                        CMB_ViscModelUnits_n.Items.Add(UnitsString)
                        success = Change_ComboBox_ListIndex(CMB_ViscModelUnits_n, UnitsString, False, False, False)
                    End If
                End If
                If YieldStressValue < 0.001 Or YieldStressValue >= 10000.0# Then
                    TXT_ViscModelValue_n.Text = Format(YieldStressValue, "0.0000e+00")
                Else
                    TXT_ViscModelValue_n.Text = Format(YieldStressValue, "###0.0####")
                End If
            End If

            EnableTextBox(TXT_ViscModelValue_K, False, False, False)
            EnableTextBox(TXT_ViscModelValue_n, False, False, False)
        End If

        'Do advanced slurry transfer
        If FormDisplayMode = formmodeEnum.formmodeNormal Then
            ResetSolidsObjInfo()
        ElseIf FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
            Call TransferSolidsInfo(ComponentData.SystemData.PAmbientPSIA, NumericDummy)

            SlurryDensityValue = CurrentFluidObj.GetDensityValue(NumericDummy, True)
            UnitsString = CMB_DensityUnits.Text
            If Not String.IsNullOrEmpty(UnitsString) Then SlurryDensityValue = SlurryDensityValue * Convert_To_lbm_ft3(CurrentFluidObj.DensityUnits) * Convert_From_lbm_ft3(UnitsString)
            If SlurryDensityValue < 0.001 Or SlurryDensityValue >= 10000.0# Then
                TXT_SlurryDensityAdv.Text = Format(SlurryDensityValue, "0.0000e+00")
            Else
                TXT_SlurryDensityAdv.Text = Format(SlurryDensityValue, "###0.0####")
            End If

            SlurryViscosityValue = CurrentFluidObj.GetViscosityValue(NumericDummy, True)
            UnitsString = CMB_ViscosityUnits.Text
            SlurryViscosityValue = SlurryViscosityValue * Convert_To_lbm_p_sec_ft(CurrentFluidObj.ViscosityUnits) * Convert_From_lbm_p_sec_ft(UnitsString)
            If SlurryViscosityValue < 0.001 Or SlurryViscosityValue >= 10000.0# Then
                TXT_SlurryViscosityAdv.Text = Format(SlurryViscosityValue, "0.0000e+00")
            Else
                TXT_SlurryViscosityAdv.Text = Format(SlurryViscosityValue, "###0.0####")
            End If

            ' In this section, vapour pressure depends on the fluid's independent-variable type
            ' rather than on the combo Tag used for the pure-fluid box above.
            If UnitsExist(CurrentFluidObj.VaporPressureUnits) And (CurrentFluidObj.IndependentVariableType = GlobalDeclarations.independentVariableEnum.ivTemperature) Then
                VaporPressureValue = CurrentFluidObj.GetVaporPressureValue(NumericDummy)
                UnitsString = CMB_VaporPressureUnits.Text
                VaporPressureValue = ConvertPressure(VaporPressureValue, CurrentFluidObj.VaporPressureUnits, UnitsString, -1)
                If VaporPressureValue < 0.001 Or VaporPressureValue >= 10000.0# Then
                    TXT_SlurryVaporPressureAdv.Text = Format(VaporPressureValue, "0.0000e+00")
                Else
                    TXT_SlurryVaporPressureAdv.Text = Format(VaporPressureValue, "###0.0####")
                End If
            End If

            BulkModulusValue = CurrentFluidObj.GetBulkModulusValue(NumericDummy, True)
            UnitsString = CMB_BulkModulusUnits.Text
            ' The slurry bulk modulus is converted only when a unit is selected, and it is read
            ' whether or not the fluid defines bulk-modulus units.
            If Not String.IsNullOrEmpty(UnitsString) Then BulkModulusValue = ConvertPressure(BulkModulusValue, CurrentFluidObj.BulkModulusUnits, UnitsString, -1)
            If BulkModulusValue < 0.001 Or BulkModulusValue >= 10000.0# Then
                TXT_SlurryBulkModulusAdv.Text = Format(BulkModulusValue, "0.0000e+00")
            Else
                TXT_SlurryBulkModulusAdv.Text = Format(BulkModulusValue, "###0.0####")
            End If
        End If


        'Over write values if in Chempak or Steamcalc or Refprop or User Defined mode
        Select Case GetFluidTypeFromForm()
            Case GlobalDeclarations.fluidTypeEnum.idChempak, _
                    GlobalDeclarations.fluidTypeEnum.idPureFluidMixture, _
                    GlobalDeclarations.fluidTypeEnum.idSteamCalc, _
                    GlobalDeclarations.fluidTypeEnum.idRefPropFluid, _
                    GlobalDeclarations.fluidTypeEnum.idRefPropMixture

                ' Fluids from the listed property-library types get heat-transfer availability
                ' htNA. Every other type has it worked out by HTModel from the fluid object just
                ' transferred.
                ComponentData.SystemData.HeatXferAvailable = HTAvail.htNA

            Case Else
                ComponentData.SystemData.HeatXferAvailable = HTModel(CurrentFluidObj)
        End Select
		
	End Sub
	
	
	''' <summary>
	''' Builds a simple slurry on a fixed water base. It fills the pure-water boxes, transfers
	''' solids, fills the matching slurry boxes and then the environmental data. It resets the
	''' class-level CloseFormFlag to True and clears it only when the temperature is out of range.
	''' </summary>
	Private Sub TransferSimpleSlurryPropertyData()
		
        Dim NumericDummy As Single
        Dim PureFluidDensityValue, PureFluidViscosityValue, PureFluidVaporPressureValue, PureFluidBulkModulusValue As Single
		Dim SlurryDensityValue, SlurryViscosityValue, SlurryVaporPressureValue, SlurryBulkModulusValue As Single
		Dim UnitsString As String
		Dim PhaseCode As Integer
		
		If EXE_Mode Then On Error Resume Next
		' This flag starts True and is cleared only when the temperature falls outside the fluid's
		' limits below. An out-of-range value still lets the rest of the transfer run.
		CloseFormFlag = True
		PureFluidDensityValue = 0
		PureFluidViscosityValue = 0
		PureFluidVaporPressureValue = 0
        PureFluidBulkModulusValue = 0


        ' The base fluid is always liquid water. The alias comes from the slurry alias box after
        ' setup, so the setup call cannot replace it.
        Call SetUpCustomFluidData("Water (liquid)", CurrentFluidObj, 0, PhaseCode)

        CurrentFluidObj.FluidNameAlias = TXT_SlurryAlias.Text

        'Get the value from the textbox and check if it is a viable numeric value
        Select Case CurrentFluidObj.IndependentVariableType
            Case GlobalDeclarations.independentVariableEnum.ivTemperature
                NumericDummy = ConvertTemperature(CSingle(TXT_SimpleTemperature.Text, False, False), CMB_SimpleTemperatureUnits.Text, CurrentFluidObj.TemperatureUnits)
            Case GlobalDeclarations.independentVariableEnum.ivAltitude
                NumericDummy = CSingle(TXT_Temperature.Text, False, False)
            Case GlobalDeclarations.independentVariableEnum.ivAbsoluteHeadLoss
                NumericDummy = CSingle(TXT_Temperature.Text, False, False)
        End Select

        ' The limits are compared in the fluid object's units after conversion. For example, with
        ' MinTemp 32 and MaxTemp 212, an input of 250 clears CloseFormFlag, while 212 itself
        ' passes because the test is strict.
        If (NumericDummy < CurrentFluidObj.MinTemp) Then
            CloseFormFlag = False
        ElseIf (NumericDummy > CurrentFluidObj.MaxTemp) Then
            CloseFormFlag = False
        End If

        'Do Water Transfer
        PureFluidDensityValue = CurrentFluidObj.GetDensityValue(NumericDummy, False)
        UnitsString = CMB_SlurryDensityUnits.Text
        If Not String.IsNullOrEmpty(UnitsString) Then PureFluidDensityValue = PureFluidDensityValue * Convert_To_lbm_ft3(CurrentFluidObj.DensityUnits) * Convert_From_lbm_ft3(UnitsString)
        If PureFluidDensityValue < 0.001 Or PureFluidDensityValue >= 10000.0# Then
            TXT_PureFluidDensity.Text = Format(PureFluidDensityValue, "0.0000e+00")
        Else
            TXT_PureFluidDensity.Text = Format(PureFluidDensityValue, "###0.0####")
        End If

        PureFluidViscosityValue = CurrentFluidObj.GetViscosityValue(NumericDummy, False)
        UnitsString = CMB_SlurryViscosityUnits.Text
        PureFluidViscosityValue = PureFluidViscosityValue * Convert_To_lbm_p_sec_ft(CurrentFluidObj.ViscosityUnits) * Convert_From_lbm_p_sec_ft(UnitsString)
        If PureFluidViscosityValue < 0.001 Or PureFluidViscosityValue >= 10000.0# Then
            TXT_PureFluidViscosity.Text = Format(PureFluidViscosityValue, "0.0000e+00")
        Else
            TXT_PureFluidViscosity.Text = Format(PureFluidViscosityValue, "###0.0####")
        End If

        If UnitsExist(CurrentFluidObj.VaporPressureUnits) And (CurrentFluidObj.IndependentVariableType = GlobalDeclarations.independentVariableEnum.ivTemperature) Then
            PureFluidVaporPressureValue = CurrentFluidObj.GetVaporPressureValue(NumericDummy)
            UnitsString = CMB_SlurryVPUnits.Text
            PureFluidVaporPressureValue = ConvertPressure(PureFluidVaporPressureValue, CurrentFluidObj.VaporPressureUnits, UnitsString, -1)
            If PureFluidVaporPressureValue < 0.001 Or PureFluidVaporPressureValue >= 10000.0# Then
                TXT_PureFluidVP.Text = Format(PureFluidVaporPressureValue, "0.0000e+00")
            Else
                TXT_PureFluidVP.Text = Format(PureFluidVaporPressureValue, "###0.0####")
            End If
        End If

        PureFluidBulkModulusValue = CurrentFluidObj.GetBulkModulusValue(NumericDummy, False)
        UnitsString = CMB_SlurryBulkModulusUnits.Text
        ' The pure-fluid bulk modulus is converted even when its units combo is empty, whereas the
        ' slurry value further down converts only when a unit is selected.
        PureFluidBulkModulusValue = ConvertPressure(PureFluidBulkModulusValue, CurrentFluidObj.BulkModulusUnits, UnitsString, -1)
        If PureFluidBulkModulusValue < 0.001 Or PureFluidBulkModulusValue >= 10000.0# Then
            TXT_PureFluidBulkModulus.Text = Format(PureFluidBulkModulusValue, "0.0000e+00")
        Else
            TXT_PureFluidBulkModulus.Text = Format(PureFluidBulkModulusValue, "###0.0####")
        End If

        'Do advanced slurry transfer
        Call TransferSolidsInfo(ComponentData.SystemData.PAmbientPSIA, NumericDummy)

        SlurryDensityValue = CurrentFluidObj.GetDensityValue(NumericDummy, True)
        UnitsString = CMB_SlurryDensityUnits.Text
        If Not String.IsNullOrEmpty(UnitsString) Then SlurryDensityValue = SlurryDensityValue * Convert_To_lbm_ft3(CurrentFluidObj.DensityUnits) * Convert_From_lbm_ft3(UnitsString)
        If SlurryDensityValue < 0.001 Or SlurryDensityValue >= 10000.0# Then
            TXT_SlurryDensity.Text = Format(SlurryDensityValue, "0.0000e+00")
        Else
            TXT_SlurryDensity.Text = Format(SlurryDensityValue, "###0.0####")
        End If

        SlurryViscosityValue = CurrentFluidObj.GetViscosityValue(NumericDummy, True)
        UnitsString = CMB_SlurryViscosityUnits.Text
        SlurryViscosityValue = SlurryViscosityValue * Convert_To_lbm_p_sec_ft(CurrentFluidObj.ViscosityUnits) * Convert_From_lbm_p_sec_ft(UnitsString)
        If SlurryViscosityValue < 0.001 Or SlurryViscosityValue >= 10000.0# Then
            TXT_SlurryViscosity.Text = Format(SlurryViscosityValue, "0.0000e+00")
        Else
            TXT_SlurryViscosity.Text = Format(SlurryViscosityValue, "###0.0####")
        End If

        If UnitsExist(CurrentFluidObj.VaporPressureUnits) And (CurrentFluidObj.IndependentVariableType = GlobalDeclarations.independentVariableEnum.ivTemperature) Then
            SlurryVaporPressureValue = CurrentFluidObj.GetVaporPressureValue(NumericDummy)
            UnitsString = CMB_SlurryVPUnits.Text
            SlurryVaporPressureValue = ConvertPressure(SlurryVaporPressureValue, CurrentFluidObj.VaporPressureUnits, UnitsString, -1)
            If SlurryVaporPressureValue < 0.001 Or SlurryVaporPressureValue >= 10000.0# Then
                TXT_SlurryVP.Text = Format(SlurryVaporPressureValue, "0.0000e+00")
            Else
                TXT_SlurryVP.Text = Format(SlurryVaporPressureValue, "###0.0####")
            End If
        End If

        SlurryBulkModulusValue = CurrentFluidObj.GetBulkModulusValue(NumericDummy, True)
        UnitsString = CMB_SlurryBulkModulusUnits.Text
        If Not String.IsNullOrEmpty(UnitsString) Then SlurryBulkModulusValue = ConvertPressure(SlurryBulkModulusValue, CurrentFluidObj.BulkModulusUnits, UnitsString, -1)
        If SlurryBulkModulusValue < 0.001 Or SlurryBulkModulusValue >= 10000.0# Then
            TXT_SlurryBulkModulus.Text = Format(SlurryBulkModulusValue, "0.0000e+00")
        Else
            TXT_SlurryBulkModulus.Text = Format(SlurryBulkModulusValue, "###0.0####")
        End If


        'Do the Air stuff
        TransferEnvironmentalData()
		
	End Sub
	
	
	Private Sub TransferBayerPropertyData(ByRef CloseFormFlag As Boolean)
		
	End Sub
	
	''' <summary>
	''' Returns True only in the two modified demo modes when the trimmed name matches one of
	''' entries 1 to 6. With Option Compare Text, "Water" matches "water". In all other demo modes
	''' every name gives False. SetupDemoChempakFluids must have filled the array before this is
	''' called.
	''' </summary>
	Friend Function IsChempakDemoFluid(ByRef FluidText As String) As Boolean
		
		Dim FluidCounter As Integer
		
		IsChempakDemoFluid = False
		
		If DemoType = DemoTypeEnum.modifiedDemo Or DemoType = DemoTypeEnum.modifiedFullDemo Then
			For FluidCounter = 1 To 6
                If FluidText.Trim = DemoChempakFluids(FluidCounter) Then
                    IsChempakDemoFluid = True
                    Exit For
                End If
            Next FluidCounter
		End If
		
	End Function
	
	Private Sub SetupDemoChempakFluids()
		
		'This string array is required because the chempak function, is_library_fluid,
		'takes a fluid number to indicate which fluid to check on.  Therefore, I need a
		
		ReDim DemoChempakFluids(6)
		
		DemoChempakFluids(1) = "air"
		DemoChempakFluids(2) = "helium"
		DemoChempakFluids(3) = "hydrogen"
		DemoChempakFluids(4) = "nitrogen"
		DemoChempakFluids(5) = "oxygen"
		DemoChempakFluids(6) = "water"
		
	End Sub
	
	''' <summary>
	''' Builds a display list with one fluid per line, each line a tab, the name and a CR-LF. The
	''' result starts with a tab and ends with a line break, for example a tab, "air", CR-LF, and so
	''' on for all six names.
	''' </summary>
	Friend Function DemoChempakFluidList() As String
		
		Dim FluidCounter As Integer
		
		DemoChempakFluidList = ""
		
		For FluidCounter = 1 To 6
			DemoChempakFluidList = DemoChempakFluidList & Chr(9) & DemoChempakFluids(FluidCounter) & Chr(13) & Chr(10)
		Next FluidCounter
		
	End Function
	
	Private Sub TXT_Alias_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_Alias.TextChanged
		' The box's Tag is passed as the key for the alias, so every keystroke updates the stored
		' alias straight away.
		SetAliasName(CStr(TXT_Alias.Tag), (TXT_Alias.Text))
	End Sub
	
	
	Private Sub TXT_BulkModulus_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TXT_BulkModulus.MouseUp
		' Unless the unspecified-database option is checked, any selection made by the mouse is
		' collapsed, so the displayed value cannot be left highlighted.
		If Not OPT_Database_Unspecified.Checked Then TXT_BulkModulus.SelectionLength = 0
	End Sub
	
	
	Private Sub TXT_Density_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TXT_Density.MouseUp
		If Not OPT_Database_Unspecified.Checked Then TXT_Density.SelectionLength = 0
	End Sub
	
	
	Private Sub TXT_Pressure_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_Pressure.TextChanged
		
		' Any pressure edit clears the shown properties. Unlike the temperature and solid-amount
		' boxes, this happens even while LoadFlag is set.
		ClearProperties()
		
	End Sub
	
	
	Private Sub TXT_Pressure_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_Pressure.Leave
        Dim NewValue As Boolean
		
		
		' ChkSpecWinPress sets NewValue. Temperature limits are recalculated only when it comes
		' back False and the box is not empty, and the routine used depends on the fluid's
		' property-library type.
		ChkSpecWinPress(TXT_Pressure, CMB_PressureUnits, "Pressure", NewValue, True)
		
		If Not NewValue Then
			If Not String.IsNullOrEmpty(TXT_Pressure.Text) Then
				Select Case GetFluidTypeFromForm()
					Case GlobalDeclarations.fluidTypeEnum.idChempak, _
						 GlobalDeclarations.fluidTypeEnum.idPureFluidMixture
						
						CalcChempakTempLimits()
						
					Case GlobalDeclarations.fluidTypeEnum.idSteamCalc
						
						Call ShowSteamCalcTempLimits()
						
					Case GlobalDeclarations.fluidTypeEnum.idRefPropFluid, _
						 GlobalDeclarations.fluidTypeEnum.idRefPropMixture
						Call ShowRefPropTempLimits()
				End Select
			End If
		End If
		
	End Sub
	
	Private Sub TXT_SimpleTemperature_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_SimpleTemperature.Leave
		Dim Cancel As Boolean
		
		' A cancelled temperature check clears CloseFormFlag. Nothing in this handler sets the
		' flag back to True.
		CheckSpecWinTemperature(TXT_SimpleTemperature, CMB_SimpleTemperatureUnits, Cancel)
		
		If Cancel Then CloseFormFlag = False
		
		'redo the solid fraction calculations because the temperature specific heats aren't
		'exact.  They should really be evaluated at the average temperature of
		'reheater and cooler outlets
		If OPT_SolidSource_Database.Checked And Not Cancel Then
            LoadSolidProperties(-1)
		End If
		
	End Sub
	
	Private Sub TXT_SolidAmount_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_SolidAmount.TextChanged
		If Not LoadFlag Then ClearProperties()
	End Sub
	
	
	Private Sub TXT_Temperature_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_Temperature.TextChanged
		If Not LoadFlag Then ClearProperties()
	End Sub
	
	Private Sub TXT_Temperature_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_Temperature.Leave
		Dim Cancel As Boolean
		Dim Index As Integer
		
		' The temperature combo's Tag selects the validation. Index 0 gets the temperature check.
		' Index 1 must be at least 0 and below 100. Index 2 must be above 0 and below 100. For
		' example, 0 passes for index 1 but fails for index 2, and 100 fails for both. Any other
		' index is not checked, so Cancel stays False.
		Index = CInteger(CStr(CMB_TemperatureUnits.Tag), False)
		Select Case Index
			Case 0
				CheckSpecWinTemperature(TXT_Temperature, CMB_TemperatureUnits, Cancel)
				
				If Cancel Then CloseFormFlag = False
			Case 1
				CheckParameterMagnitude(TXT_Temperature, FluidIndVarText(Index, True, 0), 0, GlobalDeclarations.magnitudeValueTypeEnum.NonNegative, 100, GlobalDeclarations.magnitudeValueTypeEnum.StrictlyLessThan, Cancel, False)
				
				If Cancel Then CloseFormFlag = False
			Case 2
				CheckParameterMagnitude(TXT_Temperature, FluidIndVarText(Index, True, 0), 0, GlobalDeclarations.magnitudeValueTypeEnum.StrictlyGreaterThan, 100, GlobalDeclarations.magnitudeValueTypeEnum.StrictlyLessThan, Cancel, False)
				
				If Cancel Then CloseFormFlag = False
		End Select

        'redo the solid fraction calculations because the temperature specific heats aren't
        'exact.  They should really be evaluated at the average temperature of
        'reheater and cooler outlets
        If IsSettlingSlurryMode() Then
            If OPT_SolidSource_Database.Checked And Not Cancel Then
                LoadSolidProperties(-1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Bulk modulus and ambient pressure combos get absolute-pressure units, while pressure and
    ''' vapour pressure get the plain pressure list. Bayer override units load only in Jalbelia
    ''' slurry mode.
    ''' </summary>
    Private Sub LoadUnits()
        ' Each combo is loaded with the list for its quantity. Pure-fluid and slurry boxes showing
        ' the same quantity get the same list, so the conversion helpers receive the same unit
        ' names from either.
        Load_Temperature_Units(CMB_TemperatureUnits)
        Load_Pressure_Units(CMB_PressureUnits)
        Load_Density_Units(CMB_DensityUnits)
        Load_Viscosity_Units(CMB_ViscosityUnits)
        Load_PressureAbsolute_Units(CMB_BulkModulusUnits)
        Load_Pressure_Units(CMB_VaporPressureUnits)
        Load_PressureAbsolute_Units(CMB_AmbientPressureUnits)
        Load_Density_Units(CMB_SubZeroDensityUnits)
        ' Both viscosity-model combos are filled from the same model text list, and
        ' TransferCustomPropertyData later replaces the list in CMB_ViscModel when the fluid is a
        ' Bingham fluid.
        Load_ViscModel_Text(CMB_ViscModel, False)
        Load_Temperature_Units(CMB_SimpleTemperatureUnits)
        Load_Density_Units(CMB_SolidDensityUnits)
        Load_Diameter_Units(CMB_SolidD50Units)
        Load_Diameter_Units(CMB_SolidD85Units)
        Load_PressureAbsolute_Units(CMB_SolidBulkModulusUnits)
        Load_Density_Units(CMB_SlurryDensityUnits)
        Load_Viscosity_Units(CMB_SlurryViscosityUnits)
        Load_Pressure_Units(CMB_SlurryVPUnits)
        Load_PressureAbsolute_Units(CMB_SlurryBulkModulusUnits)
        Load_ViscModel_Text(CMB_SlurryModel, False)
        Load_Velocity_Units(CMB_VsmUnits)
        Load_Percent_Units(CMB_BedCbUnits, False)
        If SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeJalbelia Then LoadBayerOverrideUnits()
    End Sub


End Class
