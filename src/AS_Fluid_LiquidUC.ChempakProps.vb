Partial Friend Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

    Private Sub CalculateChempakProps(Optional ByVal ShowMessages As Boolean = True)

        Dim Temp As Single 'Temperature in current units
        Dim Pressure As Single 'Pressure in current units
        Dim ndx As Integer
        Dim ChempakTemperature As Double     'Temperature in Chempak units (deg K)
        Dim ChempakPressure As Double        'Pressure in Chempak units (Pa)
        Dim ErrorMsg As String
        Dim ChompakStatus As Integer
        Dim ErrMess As String
        Dim SavePropVar As Integer
        Dim SaveAccuracy As Integer
        Dim ChempakDensity As Single        'Chempak Density
        Dim ChempakMu As Single             'Chempak Viscosity
        Dim ChempakBulkModulus As Single    'Chempak BulkModulus 
        Dim ChempakVaporPressure As Single  'Chempak Vapor Pressure 

        ' Marks that the property boxes are being filled by code. It is cleared at the end of a
        ' full calculation.
        ChangingProperties = True
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        ' In EXE mode a failed conversion, such as a blank temperature box, leaves the value at
        ' zero and carries on instead of raising an error.
        If EXE_Mode = True Then On Error Resume Next

        Temp = CSingle(TXT_Temperature.Text)

        ' LDB fluids never read the pressure box, so it may be blank for them.
        If IsLDBFluid() = False Then Pressure = CSingle(TXT_Pressure.Text)
        If IsLDBFluid() = True Then Pressure = 500.0#
        ChempakTemperature = ConvertTemperature(Temp, CMB_TemperatureUnits.Text)
        If IsLDBFluid() = False Then ChempakPressure = ConvertPressure(Pressure, CMB_PressureUnits.Text)
        If IsLDBFluid() = True Then ChempakPressure = Pressure

        ' The fluid is saved before the count check, so the selection is stored even when no
        ' calculation follows.
        SaveChempakFluid()
        If SystemData.NumberOfProjectFluids = 0 Then
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            Exit Sub
        End If

        ' The form's mix fraction basis is in effect only while UpdateChempak runs, then the
        ' stored basis is restored.
        SavePropVar = SystemData.FractionUnitsType
        SystemData.FractionUnitsType = GetOption(FRM_MixFractionBasis)

        'Make sure that chempak is initialized (this will only occur if the run was
        'loaded from older file
        If ChempakInitializedFlag = False Then UpdateChempak()


        SystemData.FractionUnitsType = SavePropVar

        'Interpolation Accuracy
        SaveAccuracy = SystemData.InterpolationAccuracy
        ' The form's accuracy option applies to the property calls below and is restored near the
        ' end of this routine.
        SystemData.InterpolationAccuracy = GetOption(FRM_PropertyAccuracy)

        'Density
        ChempakDensity = CSng(AFTGetChempakPropertyPT(2, ChempakPressure, ChempakTemperature, 0, ChompakStatus, ndx, False, 1))
        ' Only the density call's status is tested here. Status 1 and 2 are reported in
        ' temperature units, 3 and 4 in pressure units.
        If ChompakStatus > 0 Then
            Select Case ChompakStatus
                Case 1, 2
                    ErrorMsg = ""
                    ChempakError(ChompakStatus, ErrorMsg, ShowMessages, CMB_TemperatureUnits.Text)
                Case 3, 4
                    ErrorMsg = ""
                    ChempakError(ChompakStatus, ErrorMsg, ShowMessages, CMB_PressureUnits.Text)
                Case Else 'One or both values is invalid
                    ErrorMsg = ""
                    ChempakError(ChompakStatus, ErrorMsg, ShowMessages)
            End Select
            SystemData.InterpolationAccuracy = SaveAccuracy
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            Exit Sub
        End If

        'Viscosity, bulk modulus and vapor pressure
        ChempakMu = CSng(AFTGetChempakPropertyPT(6, ChempakPressure, ChempakTemperature, 0, ChompakStatus, ndx, False, 1))
        ChempakBulkModulus = CSng(AFTGetChempakPropertyPT(12, ChempakPressure, ChempakTemperature, 0, ChompakStatus, ndx, False, 1))
        If IsLDBFluid() = True Then ChempakVaporPressure = 0.0#

        If IsLDBFluid() = False Then

            ' Vapor pressure is requested only when ndx is still zero after the earlier calls;
            ' otherwise the box is left blank below, using the same test.
            If ndx = 0 Then
                ChempakVaporPressure = CSng(AFTGetChempakPropertyPT(0, 0, ChempakTemperature, -1, ChompakStatus, ndx, False, 1))
            Else
                ChempakVaporPressure = 0.0#
            End If

            ' ChompakStatus is reused, so here it holds the status of the last property call made.
            If ChompakStatus > 0 Then
                ' Status 2 here means above the critical point. Vapor pressure is set to zero and
                ' the calculation goes on, unlike the density errors above, which exit.
                If ChompakStatus = 2 Then
                    Call ChempakError(ChompakStatus, ErrMess, False, CMB_TemperatureUnits.Text)
                    ErrMess = ErrMess & vbNewLine & vbNewLine & "Above critical point. Cannot calculate vapor pressure."
                    System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                    If ShowMessages = True Then Call ShowMessage(ErrMess, MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, Me)

                    ChempakVaporPressure = 0.0#

                End If
            End If
        End If

        'Density
        TXT_Density.Text = ToSTR(ChempakDensity * Convert_From_lbm_ft3(CMB_DensityUnits.Text))

        'Viscosity
        TXT_Viscosity.Text = ToSTR(ChempakMu * Convert_From_lbm_p_sec_ft(CMB_ViscosityUnits.Text))

        'Bulk Modulus
        If (ChempakBulkModulus > 0.0#) And CMB_BulkModulusUnits.Text <> "" Then
            Dim TempModulus As Single = ConvertPressure(ChempakBulkModulus, "", CMB_BulkModulusUnits.Text)
            ChempakBulkModulus = CSng(TempModulus.ToString)
            ' Values outside 0.001 to 10000 use exponent form. For example 300000 shows as
            ' "3.0000e+05", and 250.5 shows as "250.5".
            If ChempakBulkModulus < 0.001 Or ChempakBulkModulus >= 10000.0# Then
                TXT_BulkModulus.Text = Format(ChempakBulkModulus, "0.0000e+00")
            Else
                TXT_BulkModulus.Text = Format(ChempakBulkModulus, "###0.0####")
            End If
        Else
            TXT_BulkModulus.Text = ""
        End If

        'Vapor Pressure
        If ndx = 0 Then
            TXT_VaporPressure.Text = ToSTR(ConvertPressure(ChempakVaporPressure, "", CMB_VaporPressureUnits.Text))
        Else
            TXT_VaporPressure.Text = ""
        End If

        ' Normal mode drops any solids data. Advanced slurry mode adds the solids effect. Other
        ' modes leave the slurry boxes unchanged.
        If FormDisplayMode = formmodeEnum.formmodeNormal Then
            ResetSolidsObjInfo()
        Else
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then

                'Save solids info first, in case they entered solids data, but
                'didn't press OK
                TransferSolidsInfo(ChempakPressure, ChempakTemperature)
                ' GetSolidEffect is given the units each value is in: density lbm/ft3, viscosity
                ' lbm/s-ft.
                ChempakDensity = CSng(CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyDensity, ChempakDensity, "lbm/ft3", ChempakTemperature, "deg. R"))
                ChempakMu = CSng(CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyViscosity, ChempakMu, "lbm/s-ft", ChempakTemperature, "deg. R"))
                ' ChempakBulkModulus was converted to display units in the block above, so it is
                ' turned back into psia before the solids effect is applied.
                ChempakBulkModulus = ConvertPressure(ChempakBulkModulus, CMB_BulkModulusUnits.Text, "psia")
                ChempakBulkModulus = CSng(CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyBulkModulus, ChempakBulkModulus, "psia", ChempakTemperature, "deg. R"))

                ' The fines viscosity effect applies only when the slurry model entry listed under
                ' 9 is selected.
                If CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(9) Then
                    ChempakMu = Get4CMFinesViscosityEffect(ChempakMu)
                End If
                'Density
                TXT_SlurryDensityAdv.Text = ToSTR(ChempakDensity * Convert_From_lbm_ft3(CMB_DensityUnits.Text))

                'Viscosity
                TXT_SlurryViscosityAdv.Text = ToSTR(ChempakMu * Convert_From_lbm_p_sec_ft(CMB_ViscosityUnits.Text))

                'Vapor pressure
                TXT_SlurryVaporPressureAdv.Text = TXT_VaporPressure.Text

                If (ChempakBulkModulus > 0.0#) And CMB_BulkModulusUnits.Text <> "" Then
                    Dim TempModulus As Single = ConvertPressure(ChempakBulkModulus, "psia", CMB_BulkModulusUnits.Text)
                    ChempakBulkModulus = CSng(TempModulus.ToString)
                    If ChempakBulkModulus < 0.001 Or ChempakBulkModulus >= 10000.0# Then
                        TXT_SlurryBulkModulusAdv.Text = Format(ChempakBulkModulus, "0.0000e+00")
                    Else
                        TXT_SlurryBulkModulusAdv.Text = Format(ChempakBulkModulus, "###0.0####")
                    End If
                Else
                    TXT_SlurryBulkModulusAdv.Text = ""
                End If
            End If
        End If

        ChangingProperties = False

        SystemData.InterpolationAccuracy = SaveAccuracy 'restore accuracy if it's changed

        Cursor.Current = Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Clears and disables every property input, including the advanced slurry results, and
    ''' disables Calculate, so nothing stale remains editable.
    ''' </summary>
    Private Sub DisablePropertyDataFields()

        'disable all property data fields
        EnableTextBox(TXT_Temperature, False)
        EnableTextBox(TXT_Pressure, False)
        EnableTextBox(TXT_Density, False)
        EnableTextBox(TXT_Viscosity, False)
        EnableTextBox(TXT_BulkModulus, False)
        EnableTextBox(TXT_VaporPressure, False)

        EnableTextBox(TXT_SlurryDensityAdv, False)
        EnableTextBox(TXT_SlurryViscosityAdv, False)
        EnableTextBox(TXT_SlurryVaporPressureAdv, False)
        EnableTextBox(TXT_SlurryBulkModulusAdv, False)

        LBL_Temperature.Enabled = False
        CMB_TemperatureUnits.Enabled = False
        TXT_Temperature.Text = ""

        LBL_Pressure.Enabled = False
        CMB_PressureUnits.Enabled = False
        TXT_Pressure.Text = ""

        CMB_DensityUnits.Enabled = False
        TXT_Density.Text = ""
        CMB_ViscosityUnits.Enabled = False
        TXT_Viscosity.Text = ""
        CMB_BulkModulusUnits.Enabled = False
        TXT_BulkModulus.Text = ""
        CMB_VaporPressureUnits.Enabled = False
        TXT_VaporPressure.Text = ""

        TXT_SlurryDensityAdv.Text = ""
        TXT_SlurryViscosityAdv.Text = ""
        TXT_SlurryVaporPressureAdv.Text = ""
        TXT_SlurryBulkModulusAdv.Text = ""

        BTN_Calculate.Enabled = False

    End Sub

    ''' <summary>
    ''' Sets up Chempak for the fluid being edited and loads its mixture fractions. In system mode
    ''' fluid 1 is used; in pipe mode both indices are the pipe's fluid index.
    ''' </summary>
    Private Sub UpdateChempak()

        'Now the fluid properies
        'Called when a fluid is saved
        'This updates the chempak information with the changes

        Dim PipeIdx As Integer
        Dim idx1 As Integer
        Dim idx2 As Integer
        Dim Fraction(,) As Double
        Dim NumFluidsInMixture As Integer
        Dim I As Integer

        'Get the current pipe
        If Me.mvarFormUsageType = 1 Then
            idx1 = 1 'not really used in this case
            idx2 = 1
        Else
            idx1 = Me.PipeFluidObjectIndex
            idx2 = Me.PipeFluidObjectIndex
        End If

        Call ChempakInitialize(idx1, idx2)
        ' Arrays are 1-based and only row 1 is used. If Chempak is not the selected database, one
        ' zero fraction and a count of 0 are passed.
        ReDim Fraction(1, 1)
        'update chempak with this data
        If OPT_Database_Chempak.Checked = True Then
            If SystemData.ProjectFluid(idx1).CPNumFluidsInMixture = 0 Then
                ' A pure fluid, one with no mixture entries, is sent as a single component with
                ' fraction 1.
                Fraction(1, 1) = 1.0#
                NumFluidsInMixture = 1
            Else
                NumFluidsInMixture = SystemData.ProjectFluid(idx1).CPNumFluidsInMixture
                ReDim Fraction(1, NumFluidsInMixture)
                ' For example, three components of 0.5, 0.3 and 0.2 fill Fraction(1,1) to
                ' Fraction(1,3).
                For I = 1 To NumFluidsInMixture
                    Fraction(1, I) = SystemData.ProjectFluid(idx1).CPMixture(I).MixtureFraction
                Next I
            End If
        End If

        AFTSetPipeConcentrations(Fraction, NumFluidsInMixture, 1)
        ' Prevents CalculateChempakProps from initializing Chempak again.
        ChempakInitializedFlag = True
    End Sub

    ''' <summary>
    ''' TempSystemData holds the values before editing and SystemData holds the new ones. Wave
    ''' speeds are recalculated only when density, bulk modulus or the variable property setting
    ''' differ.
    ''' </summary>
    Private Function UpdatePipeWaveSpeeds(ByRef TempSystemData As ComponentData.SystemProperties)

        Dim DensityChangedFlag As Boolean = False
        Dim OldDensity As Single
        Dim OldBulkModulus As Single
        Dim NewDensity As Single
        Dim NewBulkModulus As Single

        'this is called whenever the density or bulk modulus are changed on the system data form

        'Do anything here if old or new value of either density or bulk modulus is blank
        If Not UnitsExist(TempSystemData.DensityUnits) And UnitsExist(SystemData.DensityUnits) Then
            ' Units appearing where there were none counts as a change, without comparing values.
            DensityChangedFlag = True
        ElseIf Not UnitsExist(TempSystemData.BulkModulusUnits) And UnitsExist(SystemData.BulkModulusUnits) Then
            DensityChangedFlag = True
        Else

            'Get values
            If UnitsExist(TempSystemData.DensityUnits) Then
                ' Both sides are compared in the same units, lbm/ft3 and ConvertPressure's default
                ' pressure unit. A value with no units compares as zero.
                OldDensity = TempSystemData.Density * Convert_To_lbm_ft3(TempSystemData.DensityUnits)
            End If
            If UnitsExist(TempSystemData.BulkModulusUnits) Then
                OldBulkModulus = ConvertPressure(TempSystemData.BulkModulus, TempSystemData.BulkModulusUnits)
            End If
            With SystemData
                If UnitsExist(.DensityUnits) Then
                    NewDensity = .Density * Convert_To_lbm_ft3(.DensityUnits)
                End If
                If UnitsExist(.BulkModulusUnits) Then
                    NewBulkModulus = ConvertPressure(.BulkModulus, .BulkModulusUnits)
                End If

                'now compare
                If NearRealNumbers(OldDensity, NewDensity) = False Then
                    DensityChangedFlag = True
                ElseIf NearRealNumbers(OldBulkModulus, NewBulkModulus) = False Then
                    DensityChangedFlag = True
                End If
            End With 'SystemData

            If TempSystemData.VariableProperties <> SystemData.VariableProperties Then
                DensityChangedFlag = True
            End If 'TempSystemData.VariableProperties

        End If 'Not UnitsExist(TempSystemData.DensityUnits) and UnitsExist(SystemData.DensityUnits)

        'OK, else units exist and density and/or bulk modulus has changed. Update pipe wave speeds
        If DensityChangedFlag = True Then
            ' The pipes and transient control checklist sections are cleared for all child
            ' scenarios after wave speeds change.
            SetAllPipesWaveSpeed(FORMMDI.AnalysisType) 'this sets RecalculateFlag to true
            FORMMDI(8) = False
            ComponentData.ScenarioMgr.ClearChecklistFlagForAllChildren(ChecklistEnum.checkListSectionPipes)
            FORMMDI(5) = False
            ComponentData.ScenarioMgr.ClearChecklistFlagForAllChildren(ChecklistEnum.checkListTransientControl)
        End If


        'NOTE: Always return nothing....Since more than one event causes this function to be
        'called (i.e., vapor pressure, temperature, and pressure changes)
        'If you return True, then any change in property values will not be evaluated
        'nor controlled.
        UpdatePipeWaveSpeeds = Nothing

    End Function

    Friend Sub ShowSystemData()

        'display and activate the form. populates the project fluid list.
        mvarFormUsageType = 1
        ' Snapshot of the system data taken before this form changes anything.
        SaveSystemData.CopyMeFrom(SystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)

        Call InitializeSysPropsForm()

        CurrentFluidObj = New Fluid
        ' The new instance is replaced at once by project fluid 1.
        CurrentFluidObj = SystemData.ProjectFluid(1)
        'If we are in settling slurry mode and we have a simple slurry
        'and no density, viscosity set just use liquid data.
        If SlurryMode = slurrymodeEnum.slurrymodeSettling And SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
            ' A settling simple slurry with no fluid temperature units gets default water data.
            If Not UnitsExist(CurrentFluidObj.TemperatureUnits) Then
                Call SetUpCustomFluidData("Water (liquid)", CurrentFluidObj, 0)
            End If
        End If

        'If in some type of slurry mode
        If SlurryMode() >= 1 Then
            ' Fixed position of the slurry mode panel.
            PNL_SlurryModes.Location = New System.Drawing.Point(655, 5)
            PNL_SlurryModes.Visible = True
            'Make sure if advanced slurry mode
            If SlurryMode() > 1 Then Call PlaceSlurryControls()
        End If

        'See that we have at least one fluid as existing
        If SystemData.NumberOfProjectFluids = 0 Then SystemData.NumberOfProjectFluids = 1

        Call Load_SystemData()

        If VariableGUsed = True Then BTN_VariableG.Visible = True

        HelpContextID = 44

    End Sub

    Friend Sub ShowPipeFluid(ByRef FormPipeObj As Pipe_Cls)

        ' populates the project fluid list. postioned like system data but
        ' use to modify a pipes fluid
        mvarFormUsageType = 2
        ' This snapshot must come before SystemData is overwritten with the pipe's values below.
        SaveSystemData.CopyMeFrom(SystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)


        CurrentFluidObj = Nothing
        CurrentFluidObj = New Fluid

        LocalPipeObj = FormPipeObj

        'Initialize array of controls on the form
        Call InitializeSysPropsForm()

        'Get the fluid associated with this pipe
        If IsSettlingSlurryMode() Then
            ' In settling slurry mode, and when ViscosityData.aes is 6, the stored index is used
            ' unless it is zero. Then it is found by name and type and written back to the pipe.
            PipeFluidObjectIndex = LocalPipeObj.FluidIndex
            If PipeFluidObjectIndex = 0 Then 'probably not saved to object properly
                PipeFluidObjectIndex = FindProjectFluidIndex(SaveSystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType)
                LocalPipeObj.FluidIndex = PipeFluidObjectIndex
            End If
        ElseIf LocalPipeObj.ViscosityData.aes = 6 Then

            PipeFluidObjectIndex = LocalPipeObj.FluidIndex
            If PipeFluidObjectIndex = 0 Then 'probably not saved to object properly
                PipeFluidObjectIndex = FindProjectFluidIndex(SaveSystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType)
                LocalPipeObj.FluidIndex = PipeFluidObjectIndex
            End If
        Else
            ' Other modes always look the index up by name and type.
            PipeFluidObjectIndex = FindProjectFluidIndex(SaveSystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType)
            LocalPipeObj.FluidIndex = PipeFluidObjectIndex
        End If
        ' The unclamped index is kept so a failed lookup, below 1, stays visible. The clamp keeps
        ' ProjectFluid access in range.
        PipeFluidObjectIndexOriginal = PipeFluidObjectIndex
        If PipeFluidObjectIndex < 1 Then PipeFluidObjectIndex = 1

        CurrentFluidObj.CopyMeFromFluidData(SystemData.ProjectFluid(PipeFluidObjectIndex), , False)
        'get the Temperature and Pressure
        With SystemData
            ' SystemData is loaded with the pipe's own values so the shared Load_SystemData shows
            ' the pipe's fluid. The system values are held in SaveSystemData.
            .Temperature = LocalPipeObj.FluidTemperature
            .TemperatureUnits = LocalPipeObj.FluidTemperatureUnits

            .Pressure = LocalPipeObj.FluidPressure
            .PressureUnits = LocalPipeObj.FluidPressureUnits

            .Density = LocalPipeObj.FluidDensity
            .DensityUnits = LocalPipeObj.FluidDensityUnits
            .Viscosity = LocalPipeObj.FluidViscosity
            .ViscosityUnits = LocalPipeObj.FluidViscosityUnits
            .BulkModulus = LocalPipeObj.FluidBulkModulus
            .BulkModulusUnits = LocalPipeObj.FluidBulkModulusUnits
            .VaporPressure = LocalPipeObj.FluidVaporPressure
            .VaporPressureUnits = LocalPipeObj.FluidVaporPressureUnits
            .ViscosityData.CopyMeFrom(LocalPipeObj.ViscosityData)
        End With
        BTN_SameAsParent.Visible = False
        'hide the Edit solid data base button
        BTN_EditSolidDB.Visible = False


        SSTab_SystemData.TabVisible = False
        Me.Text = "Pipe Fluid Properties"
        LBL_ProjectFluids.Text = "Fluid in &Current Pipe"
        ' The frame ends 5 pixels below the optional label.
        FRM_Constant.Height = LBL_Optional.Top + LBL_Optional.Height + 5
        If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
            OPT_SlurryType_Basic.Enabled = False
            OPT_SlurryType_Advanced.Enabled = False
            PNL_Fluid.Top = 5
            ' Together with the later += 6, this makes the frame 6 pixels shorter in settling
            ' slurry mode.
            FRM_Constant.Height -= 12
            PNL_Buttons.Left = 5
            PNL_Buttons.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
            FRM_Constant.Height += 6
            LBL_SSLNoUserSpecifiedReason.Location = New System.Drawing.Point(FRM_Constant.Left, OPT_Database_Chempak.Top + 8)
        End If
        Load_SystemData()

    End Sub

End Class
