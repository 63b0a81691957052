#Region "Imports"

Imports System.Math
Imports DevExpress.XtraTreeList
Imports VB = Microsoft.VisualBasic

#End Region

Partial Friend Class AS_HeatTransferUC
    Inherits System.Windows.Forms.UserControl

#Region "Class level declarations"
    'Current system data.  Used to restore data if user selects Cancel
    'Current Fluid properties object
    'Current pipe in UDT form
    'Flag that is set True if chempak cards have been initialized.
    'Constant equal to 1 to designate analysis level usage.  Equals 3 if uses at element level
    'Form display mode determines which features are activated (i.e. DatGrid to input system specific props)
    'Index to the pipeflfuid object that holds the fluid props to display or edit
    'Set to 1 for system options and clipboard options.  Set to Pipe Index otherwise
    'HelpContext ID is different in different modes

#End Region


#Region "Control Events"

    Private Sub CalculateChempakProps()

        Dim TSingle As Single
        Dim PmpaSingle As Single
        Dim DenSingle As Single
        Dim VSingle As Single
        Dim BSingle As Single
        Dim PvSingle As Single
        Dim ErrNum As Integer
        Dim Vapor As Integer
        Dim ErrStr As String = vbNullString
        Dim TAbsDbl As Double
        Dim PabsDbl As Double
        Dim ChempakMixFractionBasis As Integer

        Dim ParamEmptyFlag As Boolean
        Dim ParamMustExistFlag As Boolean

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' In EXE_Mode, runtime errors continue at the next statement, so the restore steps at the
        ' end of the routine still run.
        If EXE_Mode = True Then On Error Resume Next

        'Get Temp, pressure and convert to database numbers
        TSingle = CommonNumbers.CSingle(TXT_Temperature.Text, ParamEmptyFlag, ParamMustExistFlag)
        'Pressure not needed if database Library fluid (Tables are v. low pressure only)
        If Not IsLDBFluid() Then
            PmpaSingle = CommonNumbers.CSingle(TXT_Pressure.Text, ParamMustExistFlag, ParamEmptyFlag)
        Else
            'Just need some positive number for Pressure (All LBF in Tables are low pressure only)
            'Need to do this as GagePressure calculation if negative could result in error in ChempakMix
            PmpaSingle = 500
        End If

        TAbsDbl = ConvertTemperature(TSingle, CMB_TemperatureUnits.Text)
        If Not IsLDBFluid() Then
            PabsDbl = ConvertPressure(PmpaSingle, CMB_PressureUnits.Text)
        Else
            PabsDbl = PmpaSingle
        End If

        ' The Chempak fluid is saved first. If that leaves no project fluids, there is nothing to
        ' calculate, so the cursor is reset and the routine exits.
        SaveChempakFluid()
        If ComponentData.SystemData.NumberOfProjectFluids = 0 Then
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Exit Sub
        End If

        'Save current fractional basis
        ChempakMixFractionBasis = ComponentData.SystemData.FractionUnitsType
        'Set system fractional basis to current option
        ComponentData.SystemData.FractionUnitsType = CommonControls.GetOption(FRM_MixFractionBasis)

        'Make sure ChempakInStaniate routine has been run
        If Not ChempakInitializedFlag Then UpdateChempak()

        'Return fractional basis to prior basis
        ComponentData.SystemData.FractionUnitsType = ChempakMixFractionBasis


        'Save Interpolation accuracy for project
        Dim ProjInterpAccur As Integer
        ProjInterpAccur = ComponentData.SystemData.InterpolationAccuracy

        ' The form's accuracy option temporarily replaces the project InterpolationAccuracy for
        ' the Chempak calls below. Every exit after this point has to put ProjInterpAccur back, as
        ' the density-error path and the end of the routine both do.
        ComponentData.SystemData.InterpolationAccuracy = CommonControls.GetOption(FRM_PropertyAccuracy)

        'Get density
        DenSingle = Chempak.AFTGetChempakPropertyPT(2, PabsDbl, TAbsDbl, 0, ErrNum, Vapor, False, 1)

        ' A density error ends the routine before any text box is written, so the previously
        ' displayed values stay on screen.
        If ErrNum > 0 Then
            ChempakError(ErrNum, "", True, "")
            ComponentData.SystemData.InterpolationAccuracy = ProjInterpAccur
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Exit Sub
        End If

        'Get viscosity
        VSingle = Chempak.AFTGetChempakPropertyPT(6, PabsDbl, TAbsDbl, 0, ErrNum, Vapor, False, 1)

        'Get Bulk modulus
        BSingle = Chempak.AFTGetChempakPropertyPT(12, PabsDbl, TAbsDbl, 0, ErrNum, Vapor, False, 1)

        'Get Vapor pressure
        If IsLDBFluid() Then
            ' Library database fluids always get zero vapor pressure. TXT_VaporPressure then shows
            ' 0 or blank, depending on Vapor.
            PvSingle = 0 'No Vapor pressure calculation for LDB fluids
        Else
            ' Vapor was set by the property calls above. Vapor pressure is requested only when
            ' that state is liquid only.
            If Vapor = 0 Then     'Liquid Only
                PvSingle = Chempak.AFTGetChempakPropertyPT(0, 0,
                                                           TAbsDbl, -1, ErrNum, Vapor, False, 1)
                If ErrNum > 0 Then
                    ' Only ErrNum 2 (above the critical point) is reported. PvSingle is then set
                    ' to 0. Any other nonzero ErrNum leaves PvSingle as the call returned it, with
                    ' no message.
                    If ErrNum = 2 Then     'Above critical point.
                        ChempakError(ErrNum, ErrStr, False, "")
                        ErrStr = ErrStr + vbCrLf + vbCrLf + "Above critical point. Cannot calculate vapor pressure."
                        System.Windows.Forms.Cursor.Current = Cursors.Default
                        ShowMessage(ErrStr, MessageBoxButtons.OK, MessageBoxIcon.Error, Me)
                        PvSingle = 0    'Check to see?
                    End If
                End If
            Else
                PvSingle = 0    'Check to see
            End If
        End If

        'Convert to display units and load
        TXT_Density.Text = ToSTR(DenSingle * Convert_From_lbm_ft3(CMB_DensityUnits.Text))
        TXT_Viscosity.Text = ToSTR(VSingle * Convert_From_lbm_p_sec_ft(CMB_ViscosityUnits.Text))
        If BSingle > 0 Then
            TXT_BulkModulus.Text = ConvertPressure(BSingle, "", CMB_BulkModulusUnits.Text).ToString
        Else
            TXT_BulkModulus.Text = ""
        End If
        ' A nonzero Vapor state shows a blank vapor pressure, not zero. A non-positive bulk
        ' modulus is likewise shown blank.
        If Vapor = 0 Then
            TXT_VaporPressure.Text = ToSTR(ConvertPressure(PvSingle, "", CMB_VaporPressureUnits.Text))
        Else
            TXT_VaporPressure.Text = ""     'Changed to blank from zero
        End If

        'Update the system fluid data Advanced Slurry conditions
        'Get solid information to the solids object. The Fluid object's SolidsData object is temporary and used only to take SolidsSpecificGravity
        If FormDisplayMode = formmodeEnum.formmodeNormal Then
            ' In normal mode, no slurry values are calculated and the solids information is reset.
            ResetSolidsObjInfo()

        ElseIf FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
            'Retain Chempak values in case solids info cannot be computed
            TransferSolidsInfo(CSng(PabsDbl), CSng(TAbsDbl))

            'Calc Advanced Slurry values and display in the settling slurry's density/viscosity textboxes
            DenSingle = CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyDensity, DenSingle, "lbm/ft3", TAbsDbl, "deg. R")
            ' DenSingle and VSingle are overwritten with the slurry values here. The plain liquid
            ' values were already written to TXT_Density and TXT_Viscosity above, so both sets end
            ' up displayed.
            VSingle = CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyViscosity, VSingle, "lbm/s-ft", TAbsDbl, "deg. R")
            BSingle = CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyBulkModulus, BSingle, "psia", TAbsDbl, "deg. R")

            'Convert to display units
            TXT_SlurryDensityAdv.Text = ToSTR(DenSingle * Convert_From_lbm_ft3(CMB_DensityUnits.Text))
            TXT_SlurryViscosityAdv.Text = ToSTR(VSingle * Convert_From_lbm_p_sec_ft(CMB_ViscosityUnits.Text))
            ' The settling slurry uses the pure liquid's vapor pressure unchanged.
            TXT_SlurryVaporPressureAdv.Text = TXT_VaporPressure.Text    'Simple assumption for now - pure liquid Vapor Pressure valid for settling Slurry also.
            TXT_SlurryBulkModulusAdv.Text = ToSTR(ConvertPressure(BSingle, "psia", CMB_BulkModulusUnits.Text))

        End If

        'Restore the Accuracy Project setting
        ComponentData.SystemData.InterpolationAccuracy = ProjInterpAccur

        System.Windows.Forms.Cursor.Current = Cursors.Default
        Exit Sub

    End Sub

    ''' <summary>
    ''' Disables and clears every property field, including the slurry fields, and disables
    ''' Calculate. No stale values stay visible while editing is unavailable.
    ''' </summary>
    Private Sub DisablePropertyDataFields()

        'Disable Physical properties data fields

        CommonControls.EnableTextBox(TXT_Temperature, False, False, False)
        CommonControls.EnableTextBox(TXT_Pressure, False, False, False)
        CommonControls.EnableTextBox(TXT_Density, False, False, False)
        CommonControls.EnableTextBox(TXT_Viscosity, False, False, False)
        CommonControls.EnableTextBox(TXT_BulkModulus, False, False, False)
        CommonControls.EnableTextBox(TXT_VaporPressure, False, False, False)
        CommonControls.EnableTextBox(TXT_SlurryDensityAdv, False, False, False)
        CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)
        CommonControls.EnableTextBox(TXT_SlurryVaporPressureAdv, False, False, False)
        CommonControls.EnableTextBox(TXT_SlurryBulkModulusAdv, False, False, False)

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

        'Command buttons
        BTN_Calculate.Enabled = False

    End Sub

    ''' <summary>
    ''' Sets up Chempak for one project fluid and loads its mixture fractions. Analysis-level use
    ''' (mvarFormUsageType 1) always uses fluid 1. Otherwise it uses PipeFluidObjectIndex.
    ''' </summary>
    Private Sub UpdateChempak()
        ' UpdateChempak - Routine that sets the Chempak object and updates the Chempak Mixture.  These items are set in separate routines
        '    because they are needed on the subform level for the Mixtures of fluids (they need to update the CP Mix after each chanage).

        Dim i As Integer
        Dim iFrom As Integer
        Dim iTo As Integer

        'Initialize ChempakCall Object with current fluid data
        'Need the Fluid Object if LBF
        If mvarFormUsageType = 1 Then
            iFrom = 1
            iTo = 1
        Else
            iFrom = PipeFluidObjectIndex
            iTo = PipeFluidObjectIndex
        End If
        ChempakInitialize(iFrom, iTo, Nothing)

        'Set the current concentration for the current temperature
        'Note: If pipe is slurry fluid, use the Chempak composition of the first non-solids fluid
        Dim ConstituentCount As Integer
        ' The concentration array is 1-based. Row 0 and column 0 are not filled. For example, 3
        ' constituents fill HoldMixConcent(1,1) through HoldMixConcent(1,3).
        Dim HoldMixConcent(1, 1) As Double
        If OPT_Database_Chempak.Checked = True Then
            ' A CPNumFluidsInMixture of 0 means a single fluid at a fraction of 1.
            If ComponentData.SystemData.ProjectFluid(iFrom).CPNumFluidsInMixture = 0 Then     'Single fluid
                HoldMixConcent(1, 1) = 1
                ConstituentCount = 1
            Else    'Fluid mixture
                ConstituentCount = ComponentData.SystemData.ProjectFluid(iFrom).CPNumFluidsInMixture
                ReDim HoldMixConcent(1, ConstituentCount)
                For i = 1 To ConstituentCount
                    HoldMixConcent(1, i) = ComponentData.SystemData.ProjectFluid(iFrom).CPMixture(i).MixtureFraction
                Next i
            End If
        End If
        '2/18/2016 Chempak concentrations may be liquid or vapor basis - need all of them here.
        Chempak.AFTSetPipeConcentrations(HoldMixConcent, ConstituentCount, 1, True, 1)

        ' Once set, CalculateChempakProps skips this setup on later calculations.
        ChempakInitializedFlag = True

    End Sub
    ''' <summary>
    ''' Compares the edited data in TempSystemData with the current SystemData. It resets pipe wave
    ''' speeds when density or bulk modulus differ, or when VariableProperties changed.
    ''' </summary>
    Private Function UpdatePipeWaveSpeeds(ByRef TempSystemData As ComponentData.SystemProperties)

        'Determine if the wavespeeds need to be updated.
        'Wavespeeds need updating if all density/bulk modulus are not equal or if the Vp model changed
        Const ClosePercent As Double = 0.99999

        Dim Density1 As Single
        Dim Density2 As Single
        Dim BulkModulus1 As Single
        Dim BulkModulus2 As Single
        Dim LocalUpdateWaveSpeedFlag As Boolean

        LocalUpdateWaveSpeedFlag = False
        ' If the edited data has no density or bulk modulus units but the current data does, the
        ' wave speeds are always updated without comparing values.
        If UnitsExist(TempSystemData.DensityUnits) = False And UnitsExist(ComponentData.SystemData.DensityUnits) Then     'Quit checking if any pipe's density units have not been specified
            LocalUpdateWaveSpeedFlag = True
        ElseIf UnitsExist(TempSystemData.BulkModulusUnits) = False And UnitsExist(ComponentData.SystemData.BulkModulusUnits) Then     'Quit checking if any pipe's Bulkmodulus units have not been specified
            LocalUpdateWaveSpeedFlag = True
        Else
            ' Both sides are converted to lbm/ft3 and base pressure before comparison. The same
            ' density entered in different units therefore does not trigger an update. A value
            ' whose units are missing stays 0, so two missing values compare as equal.
            If UnitsExist(TempSystemData.DensityUnits) Then Density1 = TempSystemData.Density * Convert_To_lbm_ft3(TempSystemData.DensityUnits)
            If UnitsExist(TempSystemData.BulkModulusUnits) Then BulkModulus1 = ConvertPressure(TempSystemData.BulkModulus, TempSystemData.BulkModulusUnits)

            With ComponentData.SystemData
                If UnitsExist(.DensityUnits) Then Density2 = .Density * Convert_To_lbm_ft3(.DensityUnits)
                If UnitsExist(.BulkModulusUnits) Then BulkModulus2 = ConvertPressure(.BulkModulus, .BulkModulusUnits)
            End With
            ' NearRealNumbers is given a ratio of 0.99999, so values that differ only by rounding
            ' after unit conversion do not force a recalculation.
            If NearRealNumbers(Density1, Density2, ClosePercent) = False Then LocalUpdateWaveSpeedFlag = True
            If NearRealNumbers(BulkModulus1, BulkModulus2, ClosePercent) = False Then LocalUpdateWaveSpeedFlag = True
            If TempSystemData.VariableProperties <> ComponentData.SystemData.VariableProperties Then LocalUpdateWaveSpeedFlag = True
        End If
        If LocalUpdateWaveSpeedFlag = True Then
            ' Recomputing all wave speeds invalidates results that depend on them. The friction
            ' factor, pipe section, valve position and transient control checklist entries are
            ' cleared so they are checked again.
            SetAllPipesWaveSpeed(FORMMDI.AnalysisType)  'This function also sets the ChecklistFlag to False

            FORMMDI.CheckListFlag(ChecklistEnum.checkListFrictionFactorWarnings) = False
            ComponentData.ScenarioMgr.ClearChecklistFlagForAllChildren(ChecklistEnum.checkListSectionPipes, True)
            FORMMDI.CheckListFlag(ChecklistEnum.checkListValvePositions) = False
            ComponentData.ScenarioMgr.ClearChecklistFlagForAllChildren(ChecklistEnum.checkListTransientControl, True)
        End If

    End Function
#End Region


#Region "Public Designer Functions"

    ''' <summary>
    ''' Opens the form for the system-wide fluid (usage type 1). SaveSystemData receives a full copy
    ''' of SystemData so Cancel can restore it.
    ''' </summary>
    Friend Sub ShowSystemData()

        mvarFormUsageType = 1   '1 = Analysis; 2 = Element; 3 = Clipboard (not carried forward assignment)

        'Save system data (used to reset prior to Form_Unload if user hits "Cancel"
        SaveSystemData.CopyMeFrom(ComponentData.SystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)

        InitializeSysPropsForm()

        'Store a local copy of pipe fluid object.   Needed in case user selects Cancel option.
        CurrentFluidObj = New Fluid
        CurrentFluidObj = ComponentData.SystemData.ProjectFluid(1)
        'Allows user to change fluid type from Settling Slurry via Chempak
        If SlurryMode() = slurrymodeEnum.slurrymodeSettling And ComponentData.SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
            ' A simple settling slurry fluid with no temperature units is set up as liquid water,
            ' so Chempak has a fluid to work with.
            If UnitsExist(CurrentFluidObj.TemperatureUnits) = False Then
                Dim ProjectFluidCount As Integer
                SetUpCustomFluidData("Water (liquid)", CurrentFluidObj, 0, ProjectFluidCount)
            End If
        End If

        'Set the default number of fluids to one

        If ComponentData.SystemData.NumberOfProjectFluids = 0 Then
            ' At least one project fluid is required, so a count of 0 becomes 1.
            ComponentData.SystemData.NumberOfProjectFluids = 1
        End If

        'Setup screen object variable arrays for data cells
        Load_SystemData()

        'Show Variable G Velocity button if using Variable G data
        If VariableGUsed Then BTN_VariableG.Visible = True

        'Define HelpContex for System wide operations
        HelpContextID = 44

    End Sub
    ''' <summary>
    ''' Opens the form for a single pipe's fluid (usage type 2). SystemData is snapshotted into
    ''' SaveSystemData before any pipe values are written into it.
    ''' </summary>
    Friend Sub ShowPipeFluid(ByRef FormPipeObj As Pipe_Cls)

        mvarFormUsageType = 2   '1 = Analysis; 2 = Element 3 = Clipboard (not carried forward assignment)

        'Save system data (used to reset prior to Form_Unload if user hits "Cancel"
        SaveSystemData.CopyMeFrom(ComponentData.SystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)

        'Make a copy of system data
        CurrentFluidObj = Nothing
        CurrentFluidObj = New Fluid

        'Store a local copy of pipe fluid object.   Needed in case user selects Cancel option.
        LocalPipeObj = FormPipeObj

        InitializeSysPropsForm()

        With ComponentData.SystemData

            ' For settling slurries, and when ViscosityData.aes is 6, a stored FluidIndex is
            ' reused and the name lookup runs only when it is 0. In every other case the index is
            ' looked up by name and type again and stored back on the pipe.
            If IsSettlingSlurryMode() Then
                PipeFluidObjectIndex = LocalPipeObj.FluidIndex
                If PipeFluidObjectIndex = 0 Then
                    ' The lookup uses SaveSystemData, the snapshot taken on entry, not the live
                    ' SystemData that this routine overwrites below.
                    PipeFluidObjectIndex = FindProjectFluidIndex(SaveSystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType, 0, Nothing)
                    LocalPipeObj.FluidIndex = PipeFluidObjectIndex
                End If
            ElseIf LocalPipeObj.ViscosityData.aes = 6 Then
                PipeFluidObjectIndex = LocalPipeObj.FluidIndex
                If PipeFluidObjectIndex = 0 Then
                    PipeFluidObjectIndex = FindProjectFluidIndex(SaveSystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType, 0, Nothing)
                    LocalPipeObj.FluidIndex = PipeFluidObjectIndex
                End If
            Else
                PipeFluidObjectIndex = FindProjectFluidIndex(SaveSystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType, 0, Nothing)
                LocalPipeObj.FluidIndex = PipeFluidObjectIndex
            End If
            ' An index above 1 binds the form to that project fluid itself. An index of 0 or 1 is
            ' forced to 1, and fluid 1 is copied into the fresh Fluid object instead.
            If PipeFluidObjectIndex > 1 Then
                CurrentFluidObj = ComponentData.SystemData.ProjectFluid(PipeFluidObjectIndex)
            Else
                PipeFluidObjectIndex = 1
                CurrentFluidObj.CopyMeFromFluidData(ComponentData.SystemData.ProjectFluid(PipeFluidObjectIndex), False, False, False)
            End If

            'System fluid data
            .Temperature = LocalPipeObj.FluidTemperature
            ' The pipe's own property values replace those in the shared SystemData so the form
            ' can display them. SaveSystemData holds the prior values for Cancel.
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

            'Slurry properties
            .ViscosityData.CopyMeFrom(LocalPipeObj.ViscosityData)

        End With

        'Disable buttons that can not be used on pipe fluid
        BTN_SameAsParent.Visible = False
        ' Same As Parent, solids database editing and the system data tab are hidden because they
        ' do not apply to a single pipe's fluid.
        BTN_EditSolidDB.Visible = False
        SSTab_SystemData.TabVisible = False

        'Change labels to reflect fluid use instead of the system group
        Me.Text = "Pipe Fluid Properties"
        LBL_ProjectFluids.Text = "Fluid in &Current Pipe"

        'Resize frame to cover bottom half of form
        FRM_Constant.Height = LBL_Optional.Top + LBL_Optional.Height + 5

        'Disable Slurry options for Settling slurry mode
        If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
            ' In settling slurry mode, the slurry type cannot be changed at pipe level.
            OPT_SlurryType_Basic.Enabled = False
            OPT_SlurryType_Advanced.Enabled = False
        End If

        'Setup screen object variable arrays for data cells
        Load_SystemData()

    End Sub


#End Region


End Class
