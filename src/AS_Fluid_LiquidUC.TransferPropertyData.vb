' Fills the liquid fluid control's property text boxes from the current fluid object, and reacts
' when the user edits the temperature, pressure and alias fields. The transfer routines reload
' CurrentFluidObj through DBCustom_Mod.SetUpCustomFluidData and turn the entered temperature into
' the fluid's own units. They then query density, viscosity, bulk modulus, vapor pressure and, for
' Bingham fluids, rigidity and yield stress, and convert each value into the unit chosen in its
' combo box before formatting it. Slurry modes repeat the queries for the solids mixture after
' TransferSolidsInfo. The shared ChangingProperties flag is raised around these text box writes,
' LoadUnits fills the combos that supply every target unit, and the demo fluid helpers need
' SetupDemoChempakFluids to have filled DemoChempakFluids first; string comparisons here ignore
' case.
Option Compare Text

Partial Friend Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl
    '########################################################################################################
    '   FORM LEVEL DECLARATIONS
    '########################################################################################################

#Region " Transfer Custom Property Data"
    '********************************************************************************
    'Purpose:  This subroutine conditions the user's entered parameters and displays
    '            the known fluid properties.
    '********************************************************************************
    Private Sub TransferCustomPropertyData(ByRef CloseFormFlag As Boolean)
        ' When EXE_Mode is set, a runtime error skips to the next statement, so a failing getter
        ' leaves its variable at its previous value; the zero assignments below make that value 0,
        ' which the display then formats as 0.0000e+00.
        If GlobalDeclarations.EXE_Mode Then On Error Resume Next
        Dim A_Temp As Single, A_Density As Single, A_Viscosity As Single, A_BulkModulus As Single
        Dim A_VaporPressure As Single, A_RigidityCoef As Single, A_YieldStress As Single
        Dim ErrorFlag As Boolean, FluidName As String, NewUnits As String
        Dim FluidNumber As Integer, AliasName As String


        ' Raised before any text box is written so that code reading ChangingProperties can tell
        ' these are programmatic updates; it is lowered at the end of the fluid section and raised
        ' again only around the advanced slurry writes.
        ChangingProperties = True
        A_Density = 0
        A_Viscosity = 0
        A_BulkModulus = 0

        A_VaporPressure = 0
        A_RigidityCoef = 0
        A_YieldStress = 0

        'Remember alias name
        AliasName = CurrentFluidObj.FluidNameAlias

        ' Simple slurry always uses water as its carrier liquid here; every other mode reloads
        ' whichever fluid name sits in the first node of the project fluid tree.
        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
            FluidName = "Water (liquid)"
        Else
            FluidName = TVW_ProjectFluids.Nodes.Item(0).Text
        End If

        ' Reloads CurrentFluidObj for that name; the alias is saved before and restored after so
        ' the user's alias survives whatever this call assigns to FluidNameAlias.
        Call DBCustom_Mod.SetUpCustomFluidData(FluidName, CurrentFluidObj, 0, FluidNumber)

        'Restore alias name
        CurrentFluidObj.FluidNameAlias = AliasName

        'convert local temperature to correct units for current independent variable type
        Select Case CurrentFluidObj.IndependentVariableType
            ' Only pressure-temperature input converts the entry from the selected temperature
            ' unit into the fluid's own temperature unit. The other two input types pass the typed
            ' number through unconverted, and any other input type leaves A_Temp at its default of
            ' 0.
            Case CoolProp.INPUTS.PT_INPUTS
                A_Temp = Units_Mod.ConvertTemperature(CommonNumbers.CSingle(TXT_Temperature.Text),
                                                      CMB_TemperatureUnits.Text,
                                                      CurrentFluidObj.TemperatureUnits)
            Case CoolProp.INPUTS.QT_INPUTS
                A_Temp = CommonNumbers.CSingle(TXT_Temperature.Text)
            Case CoolProp.INPUTS.HmassP_INPUTS
                A_Temp = CommonNumbers.CSingle(TXT_Temperature.Text)
        End Select

        'Called mod to get correct properties based on properties entered on the form
        A_Density = CurrentFluidObj.GetDensityValue(A_Temp)
        ' The to-lbm/ft3 factor times the from-lbm/ft3 factor carries the value from the fluid's
        ' stored unit into the displayed unit, with lbm/ft3 as the common base. With no density
        ' unit selected, the value is shown in the fluid's own unit.
        NewUnits = CMB_DensityUnits.Text
        If String.IsNullOrEmpty(NewUnits) = False Then
            A_Density = A_Density * Units_Mod.Convert_To_lbm_ft3(CurrentFluidObj.DensityUnits) * Units_Mod.Convert_From_lbm_ft3(NewUnits)
        End If

        'Fill the form
        If A_Density < 0.001 Or A_Density >= 10000.0! Then
            ' Values below 0.001 (including zero and negatives) or at 10000 and above use
            ' four-decimal scientific notation, e.g. 0.0005 shows as 5.0000e-04. Values in between
            ' show at least one and at most five decimals, e.g. 62.4 shows as 62.4 and 1 as 1.0.
            ' Every value in this file is formatted by this same rule.
            TXT_Density.Text = Format$(A_Density, "0.0000e+00")
        Else
            TXT_Density.Text = Format$(A_Density, "###0.0####")
        End If

        A_Viscosity = CurrentFluidObj.GetViscosityValue(A_Temp)
        NewUnits = CMB_ViscosityUnits.Text
        ' Viscosity uses the same two-factor pivot, here through lbm per foot-second.
        A_Viscosity = A_Viscosity * Units_Mod.Convert_To_lbm_p_sec_ft(CurrentFluidObj.ViscosityUnits) * Units_Mod.Convert_From_lbm_p_sec_ft(NewUnits)

        'Fill the form
        If A_Viscosity < 0.001 Or A_Viscosity >= 10000.0! Then
            TXT_Viscosity.Text = Format$(A_Viscosity, "0.0000e+00")
        Else
            TXT_Viscosity.Text = Format$(A_Viscosity, "###0.0####")
        End If

        ' Bulk modulus is only computed and shown when the fluid defines a unit for it; otherwise
        ' TXT_BulkModulus keeps its earlier text.
        If UnitsExist(CurrentFluidObj.BulkModulusUnits) Then
            A_BulkModulus = CurrentFluidObj.GetBulkModulusValue(A_Temp)
            NewUnits = CMB_BulkModulusUnits.Text
            ' ConvertPressure takes the source and target unit names directly instead of a pair of
            ' pivot factors.
            A_BulkModulus = Units_Mod.ConvertPressure(A_BulkModulus, CurrentFluidObj.BulkModulusUnits, NewUnits)
            If A_BulkModulus < 0.001 Or A_BulkModulus >= 10000.0! Then
                TXT_BulkModulus.Text = Format$(A_BulkModulus, "0.0000e+00")
            Else
                TXT_BulkModulus.Text = Format$(A_BulkModulus, "###0.0####")
            End If
        End If

        ' Gated by the same Tag marker that TXT_Temperature_Leave reads: the pure-fluid vapor
        ' pressure is only shown when the marker is 0, the case that handler validates as a
        ' temperature in the chosen units.
        If UnitsExist(CurrentFluidObj.VaporPressureUnits) And CommonNumbers.CInteger(CMB_TemperatureUnits.Tag) = 0 Then
            'Fill the form
            A_VaporPressure = CurrentFluidObj.GetVaporPressureValue(A_Temp)
            NewUnits = CMB_VaporPressureUnits.Text
            A_VaporPressure = Units_Mod.ConvertPressure(A_VaporPressure, CurrentFluidObj.VaporPressureUnits, NewUnits)

            If A_VaporPressure < 0.001 Or A_VaporPressure >= 10000.0! Then
                TXT_VaporPressure.Text = Format$(A_VaporPressure, "0.0000e+00")
            Else
                TXT_VaporPressure.Text = Format$(A_VaporPressure, "###0.0####")
            End If
        End If

        ' For Bingham fluids the viscosity model combo is rebuilt between BindStart and BindEnd to
        ' hold the modified Bingham plastic entry alone, so index 0 selects it.
        If FluidIsBingham() Then
            With CMB_ViscModel
                .BindStart()
                .AFTListAdd(ComponentData.SystemData.ViscosityData.GetViscText(ViscosityModel.ViscosityModelEnum.vmmodifiedBinghamPlastic), ViscosityModel.ViscosityModelEnum.vmmodifiedBinghamPlastic)
                .BindEnd()
                .SelectedIndex = 0
            End With

            If UnitsExist(CurrentFluidObj.RigidityCoefUnits) Then
                A_RigidityCoef = CurrentFluidObj.GetRigidityCoefValue(A_Temp)
                ' If the K units combo already shows a unit, the value is scaled into it with a
                ' conversion factor from Units_Mod.
                NewUnits = CMB_ViscModelUnits_K.Text
                If UnitsExist(NewUnits) Then
                    A_RigidityCoef = A_RigidityCoef * Units_Mod.GetConversionFactor(19, CurrentFluidObj.RigidityCoefUnits, NewUnits)
                Else
                    ' With no unit shown, the box is cleared and the combo is switched to the
                    ' fluid's own rigidity unit. If Change_ComboBox_ListIndex cannot find that
                    ' unit, it is added to the list and selected, so the unconverted value written
                    ' next matches the unit on screen.
                    TXT_ViscModelValue_K.Text = ""
                    NewUnits = CurrentFluidObj.RigidityCoefUnits
                    ErrorFlag = Change_ComboBox_ListIndex(CMB_ViscModelUnits_K, NewUnits)
                    If Not ErrorFlag Then
                        CMB_ViscModelUnits_K.Items.Add(NewUnits)
                        ErrorFlag = Change_ComboBox_ListIndex(CMB_ViscModelUnits_K, NewUnits)
                    End If
                End If
                'Fill the form
                If A_RigidityCoef < 0.001 Or A_RigidityCoef >= 10000.0! Then
                    TXT_ViscModelValue_K.Text = Format$(A_RigidityCoef, "0.0000e+00")
                Else
                    TXT_ViscModelValue_K.Text = Format$(A_RigidityCoef, "###0.0####")
                End If
            End If

            If UnitsExist(CurrentFluidObj.YieldStressUnits) Then
                A_YieldStress = CurrentFluidObj.GetYieldStressValue(A_Temp)
                ' Yield stress follows the same pattern as the rigidity coefficient but in the n
                ' fields, and it converts as a pressure.
                NewUnits = CMB_ViscModelUnits_n.Text
                If UnitsExist(NewUnits) Then
                    A_YieldStress = Units_Mod.ConvertPressure(A_YieldStress, CurrentFluidObj.YieldStressUnits, NewUnits)
                Else
                    TXT_ViscModelValue_n.Text = ""
                    NewUnits = CurrentFluidObj.YieldStressUnits
                    ErrorFlag = Change_ComboBox_ListIndex(CMB_ViscModelUnits_n, NewUnits)
                    If Not ErrorFlag Then
                        CMB_ViscModelUnits_n.Items.Add(NewUnits)
                        ErrorFlag = Change_ComboBox_ListIndex(CMB_ViscModelUnits_n, NewUnits)
                    End If
                End If

                If A_YieldStress < 0.001 Or A_YieldStress >= 10000.0! Then
                    TXT_ViscModelValue_n.Text = Format$(A_YieldStress, "0.0000e+00")
                Else
                    TXT_ViscModelValue_n.Text = Format$(A_YieldStress, "###0.0####")
                End If
            End If

            ' Both model value boxes are enabled only on the Bingham path; for other fluids their
            ' enabled state is not changed here.
            EnableTextBox(TXT_ViscModelValue_K)
            EnableTextBox(TXT_ViscModelValue_n)
        End If

        ' Lowered before the slurry branch; the advanced slurry block raises it again around its
        ' own writes.
        ChangingProperties = False

        '**************************************************************************************************************
        '   Handle slurry modes
        '**************************************************************************************************************
        If FormDisplayMode = formmodeEnum.formmodeNormal Then

            ' Normal mode clears the solids information; simple slurry mode reaches neither this
            ' call nor the advanced block below.
            ResetSolidsObjInfo()
        Else

            ' Advanced slurry first passes ambient pressure and the converted temperature to
            ' TransferSolidsInfo. It then repeats the density, viscosity, vapor pressure and bulk
            ' modulus queries with the True argument and writes them to the Adv slurry boxes,
            ' converting with the same unit combos as the pure-fluid boxes.
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                'show solids data
                TransferSolidsInfo(ComponentData.SystemData.PAmbientPSIA, A_Temp)

                'Called mod to get correct properties based on properties entered on the form
                A_Density = CurrentFluidObj.GetDensityValue(A_Temp, True)
                NewUnits = CMB_DensityUnits.Text
                If String.IsNullOrEmpty(NewUnits) = False Then
                    A_Density = A_Density * Units_Mod.Convert_To_lbm_ft3(CurrentFluidObj.DensityUnits) * Units_Mod.Convert_From_lbm_ft3(NewUnits)
                End If

                'Fill the form
                ChangingProperties = True
                If A_Density < 0.001 Or A_Density >= 10000.0! Then
                    TXT_SlurryDensityAdv.Text = Format$(A_Density, "0.0000e+00")
                Else
                    TXT_SlurryDensityAdv.Text = Format$(A_Density, "###0.0####")
                End If

                A_Viscosity = CurrentFluidObj.GetViscosityValue(A_Temp, True)
                ' When the selected slurry model is the entry registered for Model4CM, the mixture
                ' viscosity is passed through Get4CMFinesViscosityEffect before unit conversion;
                ' AFTListGetIndex maps the enum value to its position in the list.
                If CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(CInt(SlurryModel.SlurryModelEnum.Model4CM)) Then
                    A_Viscosity = Get4CMFinesViscosityEffect(A_Viscosity)
                End If

                NewUnits = CMB_ViscosityUnits.Text
                A_Viscosity = A_Viscosity * Units_Mod.Convert_To_lbm_p_sec_ft(CurrentFluidObj.ViscosityUnits) * Units_Mod.Convert_From_lbm_p_sec_ft(NewUnits)
                If A_Viscosity < 0.001 Or A_Viscosity >= 10000.0! Then
                    TXT_SlurryViscosityAdv.Text = Format$(A_Viscosity, "0.0000e+00")
                Else
                    TXT_SlurryViscosityAdv.Text = Format$(A_Viscosity, "###0.0####")
                End If

                ' Here vapor pressure is gated on pressure-temperature input rather than on the
                ' temperature units Tag used for the pure-fluid box.
                If UnitsExist(CurrentFluidObj.VaporPressureUnits) And CurrentFluidObj.IndependentVariableType = CoolProp.INPUTS.PT_INPUTS Then
                    'Fill the form
                    A_VaporPressure = CurrentFluidObj.GetVaporPressureValue(A_Temp)
                    NewUnits = CMB_VaporPressureUnits.Text
                    A_VaporPressure = Units_Mod.ConvertPressure(A_VaporPressure, CurrentFluidObj.VaporPressureUnits, NewUnits)

                    If A_VaporPressure < 0.001 Or A_VaporPressure >= 10000.0! Then
                        TXT_SlurryVaporPressureAdv.Text = Format$(A_VaporPressure, "0.0000e+00")
                    Else
                        TXT_SlurryVaporPressureAdv.Text = Format$(A_VaporPressure, "###0.0####")
                    End If
                End If

                'Called mod to get correct properties based on properties entered on the form
                A_BulkModulus = CurrentFluidObj.GetBulkModulusValue(A_Temp, True)
                NewUnits = CMB_BulkModulusUnits.Text
                ' Unlike the pure-fluid bulk modulus, this block is not gated by UnitsExist; the
                ' value is converted only when a unit is selected, and is otherwise shown in the
                ' fluid's own unit.
                If String.IsNullOrEmpty(NewUnits) = False Then
                    A_BulkModulus = Units_Mod.ConvertPressure(A_BulkModulus, CurrentFluidObj.BulkModulusUnits, NewUnits)
                End If
                If A_BulkModulus < 0.001 Or A_BulkModulus >= 10000.0! Then
                    TXT_SlurryBulkModulusAdv.Text = Format$(A_BulkModulus, "0.0000e+00")
                Else
                    TXT_SlurryBulkModulusAdv.Text = Format$(A_BulkModulus, "###0.0####")
                End If

                ChangingProperties = False
            End If
        End If '<== form <> Normal

        '**************************************************************************************************************
        '   Handle environmental data
        '**************************************************************************************************************
        Select Case GetFluidTypeFromForm()
            ' Property-library fluid types set HeatXferAvailable to the fixed value 2; every other
            ' type takes whatever DBCustom_Mod.HTModel returns for the reloaded fluid object.
            Case FluidTypeEnum.ftChemPak, FluidTypeEnum.ftOther, FluidTypeEnum.ftSteam, FluidTypeEnum.ftRefProp, FluidTypeEnum.ftRefPropMixture
                ComponentData.SystemData.HeatXferAvailable = 2
            Case Else
                ComponentData.SystemData.HeatXferAvailable = DBCustom_Mod.HTModel(CurrentFluidObj)
        End Select

    End Sub
#End Region

#Region " TransferSimpleSlurryPropertyData"
    '********************************************************************************
    'Purpose:  This subroutine conditions the user's entered parameters and displays
    '            the known fluid properties.
    '********************************************************************************
    Private Sub TransferSimpleSlurryPropertyData()
        ' As in TransferCustomPropertyData, errors are skipped in EXE_Mode, and the zeroed locals
        ' then remain 0 after any failed query.
        If GlobalDeclarations.EXE_Mode Then On Error Resume Next

        Dim A_Temp As Single, A_Density As Single, A_Viscosity As Single
        Dim A_VaporPressure As Single, A_BulkModulus As Single
        Dim NewUnits As String, Dummy As Integer
        'Turn off change checking since we are manually refreshing

        ChangingProperties = True
        A_Density = 0
        A_Viscosity = 0
        A_VaporPressure = 0
        A_BulkModulus = 0

        'Trust the form to work if necessary
        CloseFormFlag = True

        '**************************************************************************************************************
        '   Set Fluid properties
        '**************************************************************************************************************

        Call DBCustom_Mod.SetUpCustomFluidData("Water (liquid)", CurrentFluidObj, 0, Dummy)
        ' The carrier is reloaded as water, and the alias comes from the slurry alias box rather
        ' than being restored from the previous object.
        CurrentFluidObj.FluidNameAlias = TXT_SlurryAlias.Text

        'convert local temperature to correct units for current independent variable type
        Select Case CurrentFluidObj.IndependentVariableType
            Case CoolProp.INPUTS.PT_INPUTS
                ' Pressure-temperature input converts from the simple temperature box and its
                ' units; the other two input types read the number in TXT_Temperature unconverted.
                A_Temp = Units_Mod.ConvertTemperature(CommonNumbers.CSingle(TXT_SimpleTemperature.Text), CMB_SimpleTemperatureUnits.Text, CurrentFluidObj.TemperatureUnits)
            Case CoolProp.INPUTS.QT_INPUTS
                A_Temp = CommonNumbers.CSingle(TXT_Temperature.Text)
            Case CoolProp.INPUTS.HmassP_INPUTS
                A_Temp = CommonNumbers.CSingle(TXT_Temperature.Text)
        End Select

        ' CloseFormFlag starts True and is cleared when the temperature falls outside the fluid's
        ' MinTemp to MaxTemp range. Both limits are inclusive, so a value equal to either still
        ' passes. E.g. with a MinTemp of 32, an entry of 20 clears the flag, yet the properties
        ' below are still computed and shown.
        If A_Temp < CurrentFluidObj.MinTemp Then
            CloseFormFlag = False
        Else
            If A_Temp > CurrentFluidObj.MaxTemp Then
                CloseFormFlag = False
            End If
        End If

        'Called mod to get correct properties based on properties entered on the form
        A_Density = CurrentFluidObj.GetDensityValue(A_Temp)
        ' This first block fills the pure-fluid boxes, calling the getters without the slurry
        ' argument or with False. The second block, after TransferSolidsInfo, repeats the queries
        ' with True for the slurry boxes; both blocks convert with the same slurry unit combos.
        NewUnits = CMB_SlurryDensityUnits.Text
        If String.IsNullOrEmpty(NewUnits) = False Then
            A_Density = A_Density * Units_Mod.Convert_To_lbm_ft3(CurrentFluidObj.DensityUnits) * Units_Mod.Convert_From_lbm_ft3(NewUnits)
        End If

        'Fill the form
        If A_Density < 0.001 Or A_Density >= 10000.0! Then
            TXT_PureFluidDensity.Text = Format$(A_Density, "0.0000e+00")
        Else
            TXT_PureFluidDensity.Text = Format$(A_Density, "###0.0####")
        End If

        A_Viscosity = CurrentFluidObj.GetViscosityValue(A_Temp)
        NewUnits = CMB_SlurryViscosityUnits.Text
        A_Viscosity = A_Viscosity * Units_Mod.Convert_To_lbm_p_sec_ft(CurrentFluidObj.ViscosityUnits) * Units_Mod.Convert_From_lbm_p_sec_ft(NewUnits)

        If A_Viscosity < 0.001 Or A_Viscosity >= 10000.0! Then
            TXT_PureFluidViscosity.Text = Format$(A_Viscosity, "0.0000e+00")
        Else
            TXT_PureFluidViscosity.Text = Format$(A_Viscosity, "###0.0####")
        End If

        If UnitsExist(CurrentFluidObj.VaporPressureUnits) And CurrentFluidObj.IndependentVariableType = CoolProp.INPUTS.PT_INPUTS Then
            'Fill the form
            A_VaporPressure = CurrentFluidObj.GetVaporPressureValue(A_Temp)
            NewUnits = CMB_SlurryVPUnits.Text
            A_VaporPressure = Units_Mod.ConvertPressure(A_VaporPressure, CurrentFluidObj.VaporPressureUnits, NewUnits)

            If A_VaporPressure < 0.001 Or A_VaporPressure >= 10000.0! Then
                TXT_PureFluidVP.Text = Format$(A_VaporPressure, "0.0000e+00")
            Else
                TXT_PureFluidVP.Text = Format$(A_VaporPressure, "###0.0####")
            End If
        End If

        'Called mod to get correct properties based on properties entered on the form
        A_BulkModulus = CurrentFluidObj.GetBulkModulusValue(A_Temp, False)
        NewUnits = CMB_SlurryBulkModulusUnits.Text
        A_BulkModulus = Units_Mod.ConvertPressure(A_BulkModulus, CurrentFluidObj.BulkModulusUnits, NewUnits)

        If A_BulkModulus < 0.001 Or A_BulkModulus >= 10000.0! Then
            TXT_PureFluidBulkModulus.Text = Format$(A_BulkModulus, "0.0000e+00")
        Else
            TXT_PureFluidBulkModulus.Text = Format$(A_BulkModulus, "###0.0####")
        End If

        '**************************************************************************************************************
        '   Set Solids properties
        '**************************************************************************************************************

        TransferSolidsInfo(ComponentData.SystemData.PAmbientPSIA, A_Temp)

        'Called mod to get correct properties based on properties entered on the form
        A_Density = CurrentFluidObj.GetDensityValue(A_Temp, True)
        NewUnits = CMB_SlurryDensityUnits.Text
        If String.IsNullOrEmpty(NewUnits) = False Then
            A_Density = A_Density * Units_Mod.Convert_To_lbm_ft3(CurrentFluidObj.DensityUnits) * Units_Mod.Convert_From_lbm_ft3(NewUnits)
        End If

        'Fill the form
        If A_Density < 0.001 Or A_Density >= 10000.0! Then
            TXT_SlurryDensity.Text = Format$(A_Density, "0.0000e+00")
        Else
            TXT_SlurryDensity.Text = Format$(A_Density, "###0.0####")
        End If

        A_Viscosity = CurrentFluidObj.GetViscosityValue(A_Temp, True)
        ' The same Model4CM adjustment as in the advanced slurry path, applied to the mixture
        ' viscosity only.
        If CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(CInt(SlurryModel.SlurryModelEnum.Model4CM)) Then
            A_Viscosity = Get4CMFinesViscosityEffect(A_Viscosity)
        End If

        NewUnits = CMB_SlurryViscosityUnits.Text
        A_Viscosity = A_Viscosity * Units_Mod.Convert_To_lbm_p_sec_ft(CurrentFluidObj.ViscosityUnits) * Units_Mod.Convert_From_lbm_p_sec_ft(NewUnits)

        If A_Viscosity < 0.001 Or A_Viscosity >= 10000.0! Then
            TXT_SlurryViscosity.Text = Format$(A_Viscosity, "0.0000e+00")
        Else
            TXT_SlurryViscosity.Text = Format$(A_Viscosity, "###0.0####")
        End If

        If UnitsExist(CurrentFluidObj.VaporPressureUnits) And CurrentFluidObj.IndependentVariableType = CoolProp.INPUTS.PT_INPUTS Then
            'Fill the form
            A_VaporPressure = CurrentFluidObj.GetVaporPressureValue(A_Temp)
            NewUnits = CMB_SlurryVPUnits.Text
            A_VaporPressure = Units_Mod.ConvertPressure(A_VaporPressure, CurrentFluidObj.VaporPressureUnits, NewUnits)

            If A_VaporPressure < 0.001 Or A_VaporPressure >= 10000.0! Then
                TXT_SlurryVP.Text = Format$(A_VaporPressure, "0.0000e+00")
            Else
                TXT_SlurryVP.Text = Format$(A_VaporPressure, "###0.0####")
            End If
        End If

        'Called mod to get correct properties based on properties entered on the form
        A_BulkModulus = CurrentFluidObj.GetBulkModulusValue(A_Temp, True)
        NewUnits = CMB_SlurryBulkModulusUnits.Text
        If String.IsNullOrEmpty(NewUnits) = False Then
            A_BulkModulus = Units_Mod.ConvertPressure(A_BulkModulus, CurrentFluidObj.BulkModulusUnits, NewUnits)
        End If

        If A_BulkModulus < 0.001 Or A_BulkModulus >= 10000.0! Then
            TXT_SlurryBulkModulus.Text = Format$(A_BulkModulus, "0.0000e+00")
        Else
            TXT_SlurryBulkModulus.Text = Format$(A_BulkModulus, "###0.0####")
        End If

        ChangingProperties = False
        ' Environmental data here comes from TransferEnvironmentalData, called after
        ' ChangingProperties is back to False, whereas the custom routine sets HeatXferAvailable
        ' itself.
        TransferEnvironmentalData()

    End Sub
#End Region

#Region " TransferBayerPropertyData"
    Private Sub TransferBayerPropertyData(ByRef CloseFormFlag As Boolean)
        ' Only clears ChangingProperties; the CloseFormFlag argument is left as passed and no text
        ' box is written.
        ChangingProperties = False
    End Sub
#End Region

    ''' <summary>
    ''' Returns True only for demo types 1 and 3, and only when the trimmed name equals one of the
    ''' six entries in DemoChempakFluids. Because of Option Compare Text the match ignores case, so
    ''' " Water " matches "water". Every other demo type returns False without reading the list,
    ''' which SetupDemoChempakFluids must already have filled.
    ''' </summary>
    Friend Function IsChempakDemoFluid(ByRef FluidText As String) As Boolean
        Dim I As Integer
        IsChempakDemoFluid = False
        If GlobalDeclarations.DemoType = 1 Or GlobalDeclarations.DemoType = 3 Then
            For I = 1 To 6
                If FluidText.Trim = DemoChempakFluids(I) Then
                    IsChempakDemoFluid = True
                    Exit For
                End If
            Next
        End If
    End Function

    Private Sub SetupDemoChempakFluids()
        ' Sized to 6 so that indices 1 to 6 match the loops in IsChempakDemoFluid and
        ' DemoChempakFluidList; index 0 is left empty.
        ReDim DemoChempakFluids(6)
        DemoChempakFluids(1) = "air"
        DemoChempakFluids(2) = "helium"
        DemoChempakFluids(3) = "hydrogen"
        DemoChempakFluids(4) = "nitrogen"
        DemoChempakFluids(5) = "oxygen"
        DemoChempakFluids(6) = "water"
    End Sub

    Friend Function DemoChempakFluidList() As String
        Dim count As Integer
        DemoChempakFluidList = ""
        For count = 1 To 6
            ' Each name is preceded by a tab and followed by a line break, so the first two
            ' entries give a tab, air, a line break, a tab, helium and a line break; the text ends
            ' with a line break.
            DemoChempakFluidList = DemoChempakFluidList & vbTab & DemoChempakFluids(count) & vbNewLine
        Next
    End Function

#Region " Control Changes"

    '********************************************************************************
    '   TXT_Alias - .TextChanged
    '********************************************************************************
    Private Sub TXT_Alias_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles TXT_Alias.TextChanged

        ' The Tag supplies the first argument. The parentheses around the Text make it an
        ' expression, so SetAliasName cannot write back into the text box through a ByRef
        ' parameter.
        SetAliasName(CStr(TXT_Alias.Tag), (TXT_Alias.Text))

    End Sub

    '********************************************************************************
    '   TXT_BulkModulus - .MouseUp
    '********************************************************************************
    Private Sub TXT_BulkModulus_MouseUp(eventSender As Object, eventArgs As MouseEventArgs) Handles TXT_BulkModulus.MouseUp
        ' Unless the Unspecified database option is checked, any text the click selected is
        ' deselected.
        If Not OPT_Database_Unspecified.Checked Then
            TXT_BulkModulus.SelectionLength = 0
        End If
    End Sub

    '********************************************************************************
    '   TXT_Density - .MouseUp
    '********************************************************************************
    Private Sub TXT_Density_MouseUp(eventSender As Object, eventArgs As MouseEventArgs) Handles TXT_Density.MouseUp
        ' Same selection clearing as the bulk modulus box.
        If Not OPT_Database_Unspecified.Checked Then
            TXT_Density.SelectionLength = 0
        End If
    End Sub

    '********************************************************************************
    '   TXT_Pressure - .Leave
    '********************************************************************************
    Private Sub TXT_Pressure_Leave(eventSender As Object, eventArgs As EventArgs) Handles TXT_Pressure.Leave
        Dim Cancel As Boolean

        ' ChkSpecWinPress validates the entry and reports through Cancel. The temperature limits
        ' are only recalculated for a valid, non-empty pressure, and only for the ChemPak or
        ' other, steam and RefProp fluid types.
        ChkSpecWinPress(TXT_Pressure, CMB_PressureUnits, "Pressure", Cancel, True)
        If Not Cancel Then
            If Not String.IsNullOrEmpty(TXT_Pressure.Text) Then
                Select Case GetFluidTypeFromForm()
                    Case FluidTypeEnum.ftChemPak, FluidTypeEnum.ftOther
                        CalcChempakTempLimits()
                    Case FluidTypeEnum.ftSteam
                        ShowSteamCalcTempLimits()
                    Case FluidTypeEnum.ftRefProp, FluidTypeEnum.ftRefPropMixture
                        ShowRefPropTempLimits()
                End Select
            End If
        End If
    End Sub

    '********************************************************************************
    '   TXT_SimpleTemperature - .Leave
    '********************************************************************************
    Private Sub TXT_SimpleTemperature_Leave(eventSender As Object, eventArgs As EventArgs) Handles TXT_SimpleTemperature.Leave
        Dim CancelFlag As Boolean

        ' A rejected temperature clears CloseFormFlag. Solid properties are reloaded from the
        ' database only for an accepted entry, passing -1 cast to the solids property enum.
        CheckSpecWinTemperature(TXT_SimpleTemperature, CMB_SimpleTemperatureUnits, CancelFlag)
        If CancelFlag Then CloseFormFlag = False

        If Me.OPT_SolidSource_Database.Checked And (CancelFlag = False) Then
            LoadSolidProperties(CType(-1, GlobalDeclarations.solidsPropertyEnum))
        End If

    End Sub

    '********************************************************************************
    '   TXT_Temperature - .Leave
    '********************************************************************************
    Private Sub TXT_Temperature_Leave(eventSender As Object, eventArgs As EventArgs) Handles TXT_Temperature.Leave
        Dim UnitsMarker As Integer
        Dim Cancel As Boolean

        ' The temperature units combo's Tag selects the check. A marker of 0 validates the entry
        ' as a temperature in the chosen units. Markers 1 and 2 run CheckParameterMagnitude with
        ' the text FluidIndVarText returns for that marker and 0 and 100 among its arguments. Any
        ' other marker runs no check and leaves Cancel False.
        UnitsMarker = CommonNumbers.CInteger(CMB_TemperatureUnits.Tag)
        Select Case UnitsMarker
            Case 0
                CheckSpecWinTemperature(TXT_Temperature, CMB_TemperatureUnits, Cancel)
                If Cancel Then CloseFormFlag = False

            Case 1
                CheckParameterMagnitude(TXT_Temperature, FluidIndVarText(UnitsMarker, True, 0), 0, 0, 100, 0, Cancel, False)
                If Cancel Then CloseFormFlag = False

            Case 2
                CheckParameterMagnitude(TXT_Temperature, FluidIndVarText(UnitsMarker, True, 0), 0, 0, 100, 0, Cancel, False)
                If Cancel Then CloseFormFlag = False
        End Select

        ' Solid properties are reloaded only in settling slurry mode, only when the solids source
        ' is the database, and only after an accepted entry.
        If Workspace_Mod.IsSettlingSlurryMode Then
            If Me.OPT_SolidSource_Database.Checked And Not Cancel Then
                LoadSolidProperties(CType(-1, GlobalDeclarations.solidsPropertyEnum))
            End If
        End If

    End Sub

#End Region

#Region " LoadUnits"
    '********************************************************************************
    'Purpose:  Load the units of measurement.
    '********************************************************************************
    Private Sub LoadUnits()

        ' The transfer routines read these combos' Text as their target units, so the combos must
        ' be filled before any transfer runs; an empty density combo leaves density in the fluid's
        ' own unit.
        Units_Mod.Load_Temperature_Units(CMB_TemperatureUnits)
        Units_Mod.Load_Pressure_Units(CMB_PressureUnits)
        Units_Mod.Load_Density_Units(CMB_DensityUnits)
        Units_Mod.Load_Viscosity_Units(CMB_ViscosityUnits)
        ' Bulk modulus, ambient pressure and solid bulk modulus get the absolute-pressure list,
        ' while vapor pressure gets the plain pressure list.
        Units_Mod.Load_PressureAbsolute_Units(CMB_BulkModulusUnits)
        Units_Mod.Load_Pressure_Units(CMB_VaporPressureUnits)
        Units_Mod.Load_PressureAbsolute_Units(CMB_AmbientPressureUnits)
        Units_Mod.Load_Density_Units(CMB_SubZeroDensityUnits)
        ' The viscosity model combo is loaded here but is rebuilt with a single entry whenever a
        ' Bingham fluid is transferred.
        Pipe_Mod.Load_ViscModel_Text(CMB_ViscModel, False)

        Units_Mod.Load_Temperature_Units(CMB_SimpleTemperatureUnits)
        Units_Mod.Load_Density_Units(CMB_SolidDensityUnits)
        Units_Mod.Load_Diameter_Units(CMB_SolidD50Units)
        Units_Mod.Load_Diameter_Units(CMB_SolidD85Units)
        Units_Mod.Load_Diameter_Units(CMB_SolidD100Units)
        Units_Mod.Load_PressureAbsolute_Units(CMB_SolidBulkModulusUnits)
        Units_Mod.Load_Density_Units(CMB_SlurryDensityUnits)
        Units_Mod.Load_Viscosity_Units(CMB_SlurryViscosityUnits)
        Units_Mod.Load_Pressure_Units(CMB_SlurryVPUnits)
        Units_Mod.Load_PressureAbsolute_Units(CMB_SlurryBulkModulusUnits)
        ' The slurry model combo comes from the same loader with the same False argument; the
        ' transfer routines later look up its Model4CM entry through AFTListGetIndex.
        Pipe_Mod.Load_ViscModel_Text(CMB_SlurryModel, False)
        Units_Mod.Load_Velocity_Units(CMB_VsmUnits)
        Units_Mod.Load_Percent_Units(CMB_BedCbUnits, False)
        ' The Bayer override units are loaded only in Jalbelia slurry mode.
        If Workspace_Mod.SlurryMode = GlobalDeclarations.slurrymodeEnum.slurrymodeJalbelia Then
            LoadBayerOverrideUnits()
        End If

    End Sub
#End Region

End Class
