' Keeps an editable working copy of the global SystemData fluid settings, split into sections:
' fluid, viscosity model, heat transfer, multiple fluids, non-Newtonian corrections and the slurry
' sections. The copy is filled from SystemData by the constructor and by SyncInternalData, and is
' written back section by section by TransferDataToExternalObjects. IsEquivalentTo and
' GetMyDifferencesListRelativeTo compare two instances section by section; the second turns
' differences into readable text using the private *String helpers. Status grades each section as
' Defined, Undefined, OptionalDefault or OptionalUserDefined. It does this by checking values and
' by comparing them with a defaults object filled by LoadSysDataDefaults.
Namespace AnalysisSetup
''' <summary>
''' Comparisons, status checks and display strings all read LocalFluidData, plus LocalPipeObj where
''' it is set. SystemData is touched in a few places: the constructor, SyncInternalData,
''' TransferDataToExternalObjects, SetCorrectionsForSSL and the slurry temperature check in
''' FluidStatus.
''' </summary>
Friend Class FluidPropertiesData
    Inherits DataSection
    ''' <summary>
    ''' Working copy read by every comparison, status check and display string; edits reach
    ''' SystemData only when TransferDataToExternalObjects runs.
    ''' </summary>
    Friend LocalFluidData As SystemProperties
    ''' <summary>
    ''' When set, ViscosityStatus, SlurryDefinitionStatus and SolidsDefinitionStatus take the
    ''' viscosity model from this pipe instead of from LocalFluidData. The two slurry checks also
    ''' take the fluid index from it instead of using fluid 1.
    ''' </summary>
    Friend LocalPipeObj As Pipe_Cls  'Hold a reference to the viscosity data if needed.
    Sub New()
        ' A new instance starts as a full copy of every section of SystemData, so it reflects the
        ' current global settings.
        LocalFluidData.CopyMeFrom(SystemData, Section.ALL_SECTIONS_IN_GROUP, True)
    End Sub
    Friend Sub SyncInternalData()
        ' Re-copies every section from SystemData, overwriting any edits in LocalFluidData that
        ' were not yet transferred; SetCorrectionsForSSL relies on this after changing SystemData
        ' directly.
        LocalFluidData.CopyMeFrom(SystemData, Section.ALL_SECTIONS_IN_GROUP, True)
    End Sub
    ''' <summary>
    ''' Copies only the chosen SubSection from the other instance's working copy; if FluidDataIn is
    ''' not a FluidPropertiesData, nothing happens.
    ''' </summary>
    Friend Overrides Sub CopyMeFrom(FluidDataIn As DataSection, Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)
        Dim OtherFluid As FluidPropertiesData = TryCast(FluidDataIn, FluidPropertiesData)
        If OtherFluid IsNot Nothing Then
            LocalFluidData.CopyMeFrom(OtherFluid.LocalFluidData, SubSection, True)
        End If
    End Sub
    ''' <summary>
    ''' Returns False at the first differing setting in the selected SubSection, and
    ''' ALL_SECTIONS_IN_GROUP runs every block below. If FluidDataIn is not a FluidPropertiesData,
    ''' no block runs and the result is True.
    ''' </summary>
    Friend Overrides Function IsEquivalentTo(FluidDataIn As DataSection, Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Boolean
        Dim OtherFluid As FluidPropertiesData = TryCast(FluidDataIn, FluidPropertiesData)
        If OtherFluid IsNot Nothing Then
            With OtherFluid
                'ALL_SECTIONS_IN_GROUP, Fluid, FluidCarrier
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.Fluid Or SubSection = Section.SSL_CarrierFluid Then
                    If LocalFluidData.DatabaseSource <> .LocalFluidData.DatabaseSource Then Return False
                    ' The fluid count is checked before the name loop, so both ProjectFluid lists
                    ' have the same length when indexed from 1 to N here and in the mixture loop
                    ' below.
                    If LocalFluidData.NumberOfProjectFluids <> .LocalFluidData.NumberOfProjectFluids Then Return False
                    For ii As Integer = 1 To LocalFluidData.NumberOfProjectFluids
                        If LocalFluidData.ProjectFluid(ii).FluidName <> .LocalFluidData.ProjectFluid(ii).FluidName Then Return False
                    Next
                    ' Each value is compared together with its units, so the same quantity entered
                    ' in other units counts as a difference.
                    If (LocalFluidData.Temperature <> .LocalFluidData.Temperature) Or (LocalFluidData.TemperatureUnits <> .LocalFluidData.TemperatureUnits) Then Return False
                    If (LocalFluidData.Density <> .LocalFluidData.Density) Or (LocalFluidData.DensityUnits <> .LocalFluidData.DensityUnits) Then Return False
                    If (LocalFluidData.Viscosity <> .LocalFluidData.Viscosity) Or (LocalFluidData.ViscosityUnits <> .LocalFluidData.ViscosityUnits) Then Return False
                    If (LocalFluidData.VaporPressure <> .LocalFluidData.VaporPressure) Or (LocalFluidData.VaporPressureUnits <> .LocalFluidData.VaporPressureUnits) Then Return False
                    If LocalFluidData.GammaSource <> .LocalFluidData.GammaSource Then Return False
                    ' GammaUser matters only while the user gamma source is selected; with library
                    ' gamma, a leftover user value is ignored.
                    If LocalFluidData.GammaSource = GlobalDeclarations.gammasourceEnum.gammasourceUser Then
                        If LocalFluidData.GammaUser <> .LocalFluidData.GammaUser Then Return False
                    End If
                    If LocalFluidData.GammaAccuracy <> .LocalFluidData.GammaAccuracy Then Return False
                    ' Further fields depend on the database. ASME compares the state and enthalpy
                    ' models, plus the user Z only for the constant-Z model. The Chempak pair
                    ' compares its accuracy settings and fraction basis, and the REFPROP pair
                    ' compares only the fraction basis. Other sources add nothing here.
                    Select Case LocalFluidData.DatabaseSource
                        Case ComponentData.fluiddatasourceEnum.fluiddatasourceASME
                            If LocalFluidData.StateModel <> .LocalFluidData.StateModel Then Return False
                            If LocalFluidData.EnthalpyModel <> .LocalFluidData.EnthalpyModel Then Return False
                            If LocalFluidData.StateModel = GlobalDeclarations.StateModelEnum.StateModelZConstant Then
                                If LocalFluidData.CompressibilityFactorUser <> .LocalFluidData.CompressibilityFactorUser Then Return False
                            End If
                        Case ComponentData.fluiddatasourceEnum.fluiddatasourceCHEMPAK, ComponentData.fluiddatasourceEnum.fluiddatasourceUserChempak
                            If LocalFluidData.SonicSpeedAccuracy <> .LocalFluidData.SonicSpeedAccuracy Then Return False
                            If LocalFluidData.InterpolationAccuracy <> .LocalFluidData.InterpolationAccuracy Then Return False
                            If LocalFluidData.FractionUnitsType <> .LocalFluidData.FractionUnitsType Then Return False
                        Case ComponentData.fluiddatasourceEnum.fluiddatasourceREFPROP, ComponentData.fluiddatasourceEnum.fluiddatasourceUserREFPROP
                            If LocalFluidData.FractionUnitsType <> .LocalFluidData.FractionUnitsType Then Return False
                    End Select
                    ' Mixture makeup is compared only for the Chempak and REFPROP sources. Each
                    ' fluid's component count is checked first, then each component's name and
                    ' fraction by position, so the same components listed in another order count
                    ' as different.
                    If LocalFluidData.DatabaseSource = ComponentData.fluiddatasourceEnum.fluiddatasourceCHEMPAK Or _
                       LocalFluidData.DatabaseSource = ComponentData.fluiddatasourceEnum.fluiddatasourceUserChempak Or _
                       LocalFluidData.DatabaseSource = ComponentData.fluiddatasourceEnum.fluiddatasourceREFPROP Or _
                       LocalFluidData.DatabaseSource = ComponentData.fluiddatasourceEnum.fluiddatasourceUserREFPROP Then
                        For jj As Integer = 1 To LocalFluidData.NumberOfProjectFluids
                            If LocalFluidData.ProjectFluid(jj).CPNumFluidsInMixture <> .LocalFluidData.ProjectFluid(jj).CPNumFluidsInMixture Then Return False
                            For kk As Integer = 1 To LocalFluidData.ProjectFluid(jj).CPNumFluidsInMixture
                                If LocalFluidData.ProjectFluid(jj).CPMixture(kk).Fluidname <> .LocalFluidData.ProjectFluid(jj).CPMixture(kk).Fluidname Then Return False
                                If LocalFluidData.ProjectFluid(jj).CPMixture(kk).MixtureFraction <> .LocalFluidData.ProjectFluid(jj).CPMixture(kk).MixtureFraction Then Return False
                            Next
                        Next
                    End If
                End If
                ' The model kind and ViscosityModel.IsEquivalentTo decide the main comparison;
                ' scale-up data is then compared for fluid 1 only.
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.ViscosityModel Then
                    If LocalFluidData.ViscosityData.aes <> .LocalFluidData.ViscosityData.aes Then Return False
                    If Not LocalFluidData.ViscosityData.IsEquivalentTo(.LocalFluidData.ViscosityData) Then Return False
                    ' If either side has no project fluids, this section is reported as not
                    ' equivalent, even when both sides are empty.
                    If LocalFluidData.NumberOfProjectFluids > 0 And .LocalFluidData.NumberOfProjectFluids > 0 Then
                        If Not LocalFluidData.ProjectFluid(1).NSLScaleData.Equals(.LocalFluidData.ProjectFluid(1).NSLScaleData) Then Return False
                        If LocalFluidData.ProjectFluid(1).NSLScaleSize <> .LocalFluidData.ProjectFluid(1).NSLScaleSize Then Return False
                        If LocalFluidData.ProjectFluid(1).NSLScaleMaterialType <> .LocalFluidData.ProjectFluid(1).NSLScaleMaterialType Then Return False
                        If LocalFluidData.ProjectFluid(1).NSLScaleMaterial <> .LocalFluidData.ProjectFluid(1).NSLScaleMaterial Then Return False
                        If LocalFluidData.ProjectFluid(1).NSLScaleIDUnits <> .LocalFluidData.ProjectFluid(1).NSLScaleIDUnits Then Return False
                    Else
                        Return False
                    End If
                End If
                ' HeatTransfer and MultipleFluids share these two fields, so a change to either
                ' field makes both subsections differ.
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.HeatTransfer Or SubSection = Section.MultipleFluids Then
                    If LocalFluidData.VariableProperties <> .LocalFluidData.VariableProperties Then Return False
                    If LocalFluidData.ConstantDensity <> .LocalFluidData.ConstantDensity Then Return False
                End If
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.LaminarNonNewtonianCorrections Then
                    ' KCorrectForNonnewtonian is compared as a whole value, so a change in any of
                    ' its bits counts, not just the four bits used by CorrectionsStatus.
                    If LocalFluidData.KCorrectForNonnewtonianApplied <> .LocalFluidData.KCorrectForNonnewtonianApplied Then Return False
                    If LocalFluidData.KCorrectForNonnewtonian <> .LocalFluidData.KCorrectForNonnewtonian Then Return False
                    If LocalFluidData.KCorrectForNonnewtonianMethod <> .LocalFluidData.KCorrectForNonnewtonianMethod Then Return False
                    If LocalFluidData.KCorrectForNonnewtonianJctsUsed <> .LocalFluidData.KCorrectForNonnewtonianJctsUsed Then Return False
                    If LocalFluidData.UseATKFInTurbulent <> .LocalFluidData.UseATKFInTurbulent Then Return False
                    If LocalFluidData.ATKFMethod <> .LocalFluidData.ATKFMethod Then Return False
                End If
                'ALL_SECTIONS_IN_GROUP, SSL_SolidsDefinition
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.SSL_SolidsDefinition Then
                End If
                'ALL_SECTIONS_IN_GROUP,  SSL_SlurryDefinition
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.SSL_SlurryDefinition Then
                    ' Slurry fields are held on fluid 1 only. When either side has no fluids, the
                    ' counts alone decide: both empty is equivalent, and one empty is not.
                    If LocalFluidData.NumberOfProjectFluids > 0 And .LocalFluidData.NumberOfProjectFluids > 0 Then
                        If LocalFluidData.ProjectFluid(1).SolidConcentrationType <> .LocalFluidData.ProjectFluid(1).SolidConcentrationType Then Return False
                        If LocalFluidData.ProjectFluid(1).SolidConcentration <> .LocalFluidData.ProjectFluid(1).SolidConcentration Then Return False
                        If LocalFluidData.ProjectFluid(1).SolidConcentrationUnits <> .LocalFluidData.ProjectFluid(1).SolidConcentrationUnits Then Return False
                        If LocalFluidData.ProjectFluid(1).OverrideViscosity <> .LocalFluidData.ProjectFluid(1).OverrideViscosity Then Return False
                        If LocalFluidData.ProjectFluid(1).NewViscosity <> .LocalFluidData.ProjectFluid(1).NewViscosity Then Return False
                        If LocalFluidData.ProjectFluid(1).NewViscosityUnits <> .LocalFluidData.ProjectFluid(1).NewViscosityUnits Then Return False
                        If LocalFluidData.ProjectFluid(1).VsmValue <> .LocalFluidData.ProjectFluid(1).VsmValue Then Return False
                        If LocalFluidData.ProjectFluid(1).VsmUnits <> .LocalFluidData.ProjectFluid(1).VsmUnits Then Return False
                        If LocalFluidData.ProjectFluid(1).Mu_s <> .LocalFluidData.ProjectFluid(1).Mu_s Then Return False
                        If LocalFluidData.ProjectFluid(1).BedCb <> .LocalFluidData.ProjectFluid(1).BedCb Then Return False
                        If LocalFluidData.ProjectFluid(1).BedCbUnits <> .LocalFluidData.ProjectFluid(1).BedCbUnits Then Return False
                    Else
                        If LocalFluidData.NumberOfProjectFluids <> .LocalFluidData.NumberOfProjectFluids Then Return False
                    End If
                End If
            End With
        End If
        ' Reached when no check failed, or when the argument was of another type.
        Return True
    End Function
    ''' <summary>
    ''' Builds readable lines saying how this instance differs from FluidDataIn, phrased as changed
    ''' from the argument's value to this one's. The Fluid, SSL_CarrierFluid, ViscosityModel,
    ''' HeatTransfer, MultipleFluids and LaminarNonNewtonianCorrections selections can add text. The
    ''' SSL_SlurryModel, SSL_SolidsDefinition and SSL_SlurryDefinition selections return an empty
    ''' builder.
    ''' </summary>
    Friend Overrides Function GetMyDifferencesListRelativeTo(FluidDataIn As DataSection, Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As System.Text.StringBuilder
        Dim sb As New Text.StringBuilder
        Dim OtherFluid As FluidPropertiesData = TryCast(FluidDataIn, FluidPropertiesData)
        If OtherFluid IsNot Nothing Then
            With OtherFluid
                ' ALL_SECTIONS_IN_GROUP, Fluid, SSL_CarrierFluid
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.Fluid Or SubSection = Section.SSL_CarrierFluid Then
                    ' Fluid identity is compared through OverviewString, which folds in the
                    ' database, every fluid name and each mixture component with its fraction. A
                    ' change to any of these yields one message quoting both overviews.
                    If OverviewString <> .OverviewString Then sb.AppendLine("Fluid changed from: " & vbNewLine & "'" & .OverviewString & "'" & vbNewLine & "to" & vbNewLine & "'" & OverviewString() & "'")
                    ' The eight value and unit fields collapse into one generic line, with no
                    ' detail on which one changed.
                    If (LocalFluidData.Temperature <> .LocalFluidData.Temperature) Or (LocalFluidData.TemperatureUnits <> .LocalFluidData.TemperatureUnits) Or _
                    (LocalFluidData.Density <> .LocalFluidData.Density) Or (LocalFluidData.DensityUnits <> .LocalFluidData.DensityUnits) Or _
                    (LocalFluidData.Viscosity <> .LocalFluidData.Viscosity) Or (LocalFluidData.ViscosityUnits <> .LocalFluidData.ViscosityUnits) Or _
                    (LocalFluidData.VaporPressure <> .LocalFluidData.VaporPressure) Or (LocalFluidData.VaporPressureUnits <> .LocalFluidData.VaporPressureUnits) Then sb.AppendLine("Fluid Properties changed.")
                    ' These helpers return N/A where a setting does not apply, so switching
                    ' database can also report a transition here. For example, going from ASME
                    ' with Ideal Gas to Chempak gives Equation of State changing from Ideal Gas to
                    ' N/A.
                    If StateEquationString() <> .StateEquationString Then sb.AppendLine(GetDifferenceStringForInput("Equation of State", .StateEquationString, StateEquationString))
                    If EnthalpyModelString() <> .EnthalpyModelString Then sb.AppendLine(GetDifferenceStringForInput("Enthalpy Model", .EnthalpyModelString, EnthalpyModelString))
                    If (Not MixtureUnitString() = .MixtureUnitString) Then sb.AppendLine(GetDifferenceStringForInput("Fraction Basis for Mixtures", .MixtureUnitString, MixtureUnitString))
                    ' GammaString embeds the user value, so changing only GammaUser while user
                    ' gamma is selected is reported; with library gamma it is not.
                    If GammaString() <> .GammaString Then sb.AppendLine(GetDifferenceStringForInput("Specific Heat Ratio", .GammaString, GammaString))
                    ' For Chempak sources this lists state, sonic velocity and gamma accuracy; for
                    ' other sources, only the gamma line can change.
                    If AccuracyString <> .AccuracyString Then sb.AppendLine("Accuracy changed from: " & vbNewLine & "'" & .AccuracyString & "'" & vbNewLine & "to" & vbNewLine & "'" & AccuracyString() & "'")
                End If
                ' ALL_SECTIONS_IN_GROUP, SSL_SlurryModel
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.SSL_SlurryModel Then
                End If
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.ViscosityModel Then
                    ' Only the model name is compared here, so parameter changes within the same
                    ' model (K, n, yield point) produce no line. IsEquivalentTo, by contrast, also
                    ' calls ViscosityData.IsEquivalentTo.
                    If ViscosityModelString() <> .ViscosityModelString Then sb.AppendLine(GetDifferenceStringForInput("Viscosity Model", .ViscosityModelString, ViscosityModelString))
                End If
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.HeatTransfer Then
                    ' HeatTransferModelString reflects VariableProperties and ConstantDensity,
                    ' except that ConstantDensity is ignored for the multiple-fluid option.
                    If HeatTransferModelString() <> .HeatTransferModelString Then sb.AppendLine(GetDifferenceStringForInput("Fluid Properties (Heat Transfer)", .HeatTransferModelString, HeatTransferModelString))
                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.MultipleFluids Then
                    ' Compares statuses rather than values, so a line appears only when
                    ' VariableProperties moves between FIXED and any other option. For example,
                    ' VARIABLE to HEATTRANSFER gives no line here; it shows under HeatTransfer
                    ' instead.
                    If Status(Section.MultipleFluids) <> OtherFluid.Status(AnalysisSetup.Section.MultipleFluids) Then sb.AppendLine("Variable Fluids changed.")
                End If
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.LaminarNonNewtonianCorrections Then
                    ' Boolean flags go through CStr, so the message shows True or False.
                    If LocalFluidData.KCorrectForNonnewtonianApplied <> .LocalFluidData.KCorrectForNonnewtonianApplied Then sb.AppendLine(GetDifferenceStringForInput("Apply Corrections", CStr(.LocalFluidData.KCorrectForNonnewtonianApplied), CStr(LocalFluidData.KCorrectForNonnewtonianApplied)))
                    ' Method and ATKF variant share one line because CorrectionMethodString
                    ' includes the variant only under the ATKF method. A variant change under
                    ' another method therefore emits a line whose two values read the same.
                    If LocalFluidData.KCorrectForNonnewtonianMethod <> .LocalFluidData.KCorrectForNonnewtonianMethod Or LocalFluidData.ATKFMethod <> .LocalFluidData.ATKFMethod Then sb.AppendLine(GetDifferenceStringForInput("Correction  Method", .CorrectionMethodString, CorrectionMethodString))
                    If LocalFluidData.UseATKFInTurbulent <> .LocalFluidData.UseATKFInTurbulent Then sb.AppendLine(GetDifferenceStringForInput("Apply ATKF in Turbulent Region", CStr(.LocalFluidData.UseATKFInTurbulent), CStr(LocalFluidData.UseATKFInTurbulent)))
                    ' The bit-field and junction-type settings are reported as changed without
                    ' showing values.
                    If LocalFluidData.KCorrectForNonnewtonian <> .LocalFluidData.KCorrectForNonnewtonian Then sb.AppendLine("'Apply Corrections To' changed")
                    If LocalFluidData.KCorrectForNonnewtonianJctsUsed <> .LocalFluidData.KCorrectForNonnewtonianJctsUsed Then sb.AppendLine("'Apply Corrections to Junction Types' changed")
                End If
                'ALL_SECTIONS_IN_GROUP, SSL_SolidsDefinition
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.SSL_SolidsDefinition Then
                End If

                ' ALL_SECTIONS_IN_GROUP, SSL_SlurryDefinition
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.SSL_SlurryDefinition Then
                End If

            End With
        End If
        ' A leading line break is added only when something differed; an unchanged selection
        ' returns an empty builder.
        If sb.Length > 0 Then sb.Insert(0, vbNewLine)
        Return sb
    End Function
    ''' <summary>
    ''' Pushes the working copy into SystemData section by section, and SubSection is not consulted.
    ''' Every call writes the four base sections, and the four slurry sections only when SSLEnabled
    ''' is set. With SSL off, the slurry settings in SystemData keep their earlier values.
    ''' </summary>
    Friend Overrides Sub TransferDataToExternalObjects(Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)
        SystemData.CopyMeFrom(LocalFluidData, Section.Fluid, True)
        SystemData.CopyMeFrom(LocalFluidData, Section.HeatTransfer, True)
        SystemData.CopyMeFrom(LocalFluidData, Section.ViscosityModel, True)
        SystemData.CopyMeFrom(LocalFluidData, Section.LaminarNonNewtonianCorrections, True)
        If SSLEnabled Then
            SystemData.CopyMeFrom(LocalFluidData, Section.SSL_CarrierFluid, True)
            SystemData.CopyMeFrom(LocalFluidData, Section.SSL_SlurryModel, True)
            SystemData.CopyMeFrom(LocalFluidData, Section.SSL_SlurryDefinition, True)
            SystemData.CopyMeFrom(LocalFluidData, Section.SSL_SolidsDefinition, True)
        End If
    End Sub
    ''' <summary>
    ''' Changes the non-Newtonian correction settings in SystemData itself, then resyncs the working
    ''' copy. The resync discards pending local edits in every section, not just the corrections.
    ''' </summary>
    Friend Sub SetCorrectionsForSSL(SSL_ON As Boolean)
        ' Enabling SSL only clears the applied flag; the bits, method, junction and ATKF settings
        ' are left as they are.
        If SSL_ON Then
            'Turn OFF Non-Newtonian corrections.
            SystemData.KCorrectForNonnewtonianApplied = False
        Else
            ' Disabling SSL restores bits 1 to 4 of KCorrectForNonnewtonian and the method,
            ' junction and ATKF settings from freshly loaded defaults, leaving the applied flag
            ' untouched. Once these are synced back, CorrectionsStatus can report
            ' OptionalUserDefined only through the applied flag.
            Dim DefaultSysData As New SystemProperties
            Call LoadSysDataDefaults(DefaultSysData)
            With SystemData
                ' Each call copies bit n of the default value into bit n of the system value, one
                ' position at a time for positions 1 to 4.
                PutBit(GetBit(1, DefaultSysData.KCorrectForNonnewtonian), 1, .KCorrectForNonnewtonian)
                PutBit(GetBit(2, DefaultSysData.KCorrectForNonnewtonian), 2, .KCorrectForNonnewtonian)
                PutBit(GetBit(3, DefaultSysData.KCorrectForNonnewtonian), 3, .KCorrectForNonnewtonian)
                PutBit(GetBit(4, DefaultSysData.KCorrectForNonnewtonian), 4, .KCorrectForNonnewtonian)
                .KCorrectForNonnewtonianMethod = DefaultSysData.KCorrectForNonnewtonianMethod
                .KCorrectForNonnewtonianJctsUsed = DefaultSysData.KCorrectForNonnewtonianJctsUsed
                .UseATKFInTurbulent = DefaultSysData.UseATKFInTurbulent
                .ATKFMethod = DefaultSysData.ATKFMethod
            End With
        End If
        ' Must come last, so that LocalFluidData picks up the SystemData changes just made.
        SyncInternalData()
    End Sub
    ''' <summary>
    ''' Dispatches to the per-section checks. A Section value with no case here falls out of the
    ''' Select and returns the default value of Status.
    ''' </summary>
    Friend Overrides Function Status(Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Status
        Select Case SubSection
            Case Section.Fluid
                Return FluidStatus()
            Case Section.ViscosityModel
                Return ViscosityStatus()
            Case Section.HeatTransfer
                Return HeatTransferStatus()
            Case Section.MultipleFluids
                ' MultipleFluids is judged by VariableProperties alone, using the same test as
                ' HeatTransferStatus.
                If Me.LocalFluidData.VariableProperties = ComponentData.PropertiesEnum.propertiesFIXED Then Return Status.OptionalDefault Else Return Status.OptionalUserDefined
            Case Section.LaminarNonNewtonianCorrections
                Return CorrectionsStatus()
            Case Section.SSL_SlurryModel
                With Me.LocalFluidData
                    ' User defined when the calculation method is anything but detailed, or when
                    ' the slurry type is neither simple nor 0. For example, detailed with type 0
                    ' gives OptionalDefault.
                    If (.SlurryCalcMethod <> GlobalDeclarations.slurrycalcEnum.slurrycalcDetailed) Or _
                       (.SlurryType <> GlobalDeclarations.slrSlurryTypeEnum.slurrytypeSimple And .SlurryType <> 0) Then
                        Return Status.OptionalUserDefined
                    Else
                        Return Status.OptionalDefault
                    End If
                End With
            Case Section.SSL_CarrierFluid
                Return FluidStatus()
            Case Section.SSL_SolidsDefinition
                Return SolidsDefinitionStatus()
            Case Section.SSL_SlurryDefinition
                Return SlurryDefinitionStatus()
            Case Section.ALL_SECTIONS_IN_GROUP
                ' Starts as Defined and drops to Undefined if any checked section reports a status
                ' outside the three accepted ones, so the result is only ever Defined or
                ' Undefined.
                Dim retStat As Status = Status.Defined
                ' Walks the Section enum by value from Fluid to LaminarNonNewtonianCorrections, so
                ' which sections are checked depends on enum order. Sections not valid for the
                ' current application are skipped. Each section's status may be recomputed up to
                ' three times in the condition below.
                For ii As Section = Section.Fluid To Section.LaminarNonNewtonianCorrections
                    If GlobalDeclarations.IsAnalysisSetupSectionValidForApp(ii) Then
                        If Me.Status(ii) <> Status.Defined And Me.Status(ii) <> Status.OptionalDefault And Me.Status(ii) <> Status.OptionalUserDefined Then
                            retStat = Status.Undefined
                        End If
                    End If
                Next
                Return retStat
        End Select
    End Function
    ''' <summary>
    ''' The fluid section is Defined only when density and viscosity have known units and positive
    ''' values; slurry and analysis-type settings add further checks.
    ''' </summary>
    Private Function FluidStatus() As Status
        Dim ill As Boolean = False
        Dim Gandz, GandzStar As Single
        With LocalFluidData
            If Not UnitsExist(.DensityUnits) Then Return Status.Undefined
            If .Density <= 0 Then Return Status.Undefined
            If Not UnitsExist(.ViscosityUnits) Then Return Status.Undefined
            If .Viscosity <= 0 Then Return Status.Undefined
            ' In any slurry mode with a simple slurry, the temperature units must exist. Those
            ' units are read from the global SystemData, not from the working copy.
            If SlurryMode() >= 1 Then
                Dim f As Fluid = .ProjectFluid(1)
                If LocalFluidData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
                    If UnitsExist(SystemData.TemperatureUnits) Then
                        Gandz = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. C")
                    Else
                        Return Status.Undefined
                    End If
                End If
                With f.FluidSolid
                End With
            End If
            ' Settling slurries reject a mixture as fluid 1.
            If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                If LocalFluidData.ProjectFluid(1).FluidType = GlobalDeclarations.FluidTypeEnum.FLUID_MIXTURE Then Return Status.Undefined
            End If
            ' Only the analysisTypeTransientWH analysis type requires bulk modulus units that
            ' exist and a positive bulk modulus value.
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                If Not UnitsExist(.BulkModulusUnits) Then Return Status.Undefined
                If .BulkModulus <= 0 Then Return Status.Undefined
            End If
        End With
        Return Status.Defined
    End Function
    ''' <summary>
    ''' Missing viscosity data or a Newtonian model gives OptionalDefault, and a non-positive
    ''' required parameter gives Undefined. Any other model, including those with no case below,
    ''' gives OptionalUserDefined.
    ''' </summary>
    Private Function ViscosityStatus() As Status
        Dim ill As Boolean = False
        Dim Aoverv As Single
        Dim LocalViscosityData As New ViscosityModel
        ' The pipe's viscosity data takes priority when a pipe is attached; either source is
        ' copied into a local ViscosityModel before checking.
        If LocalPipeObj Is Nothing Then
            If LocalFluidData.ViscosityData Is Nothing Then Return Status.OptionalDefault
            LocalViscosityData.CopyMeFrom(LocalFluidData.ViscosityData)
        Else
            If LocalPipeObj.ViscosityData Is Nothing Then Return Status.OptionalDefault
            LocalViscosityData.CopyMeFrom(LocalPipeObj.ViscosityData)
        End If
        With LocalViscosityData
            Select Case .aes
                Case GlobalDeclarations.viscModelConsts.viscNewtonian
                    Return Status.OptionalDefault
                Case GlobalDeclarations.viscModelConsts.viscPowerLaw
                    ' Checks use <= 0, so zero and negative values both fail; for example, power
                    ' law with K = 0 is Undefined.
                    If .K <= 0 Then Return Status.Undefined
                Case GlobalDeclarations.viscModelConsts.viscBinghamPlastic
                    If .YieldPoint <= 0 Then Return Status.Undefined
                Case GlobalDeclarations.viscModelConsts.viscDuffyPower
                    If .K <= 0 Then Return Status.Undefined
                    If .n <= 0 Then Return Status.Undefined
                Case GlobalDeclarations.viscModelConsts.viscBrechtHellerPower
                    If .K <= 0 Then Return Status.Undefined
                    If .n <= 0 Then Return Status.Undefined
                Case GlobalDeclarations.viscModelConsts.viscIMPCustomLoss
                    ' Scale-up checks read fluid 1 of the working copy even when a pipe supplies
                    ' the model. They need at least two scale data points and a positive
                    ' NSLScaleIDFeet.
                    If LocalFluidData.ProjectFluid(1).NSLScaleData.NumDataPoints <= 1 Then Return Status.Undefined
                    If LocalFluidData.ProjectFluid(1).NSLScaleIDFeet <= 0 Then Return Status.Undefined
                Case GlobalDeclarations.viscModelConsts.viscWilsonAddieClift
                    If .K <= 0 Then Return Status.Undefined
                    If .n <= 0 Then Return Status.Undefined
                    If .yieldpoint <= 0 Then Return Status.Undefined
                Case Else
            End Select
        End With
        Return Status.OptionalUserDefined
    End Function
    Private Function HeatTransferStatus() As Status
        ' Uses the same FIXED-versus-other test as the MultipleFluids case in Status.
        If Me.LocalFluidData.VariableProperties = ComponentData.PropertiesEnum.propertiesFIXED Then Return Status.OptionalDefault Else Return Status.OptionalUserDefined
    End Function
    ''' <summary>
    ''' Compares each correction setting with freshly loaded defaults, and only bits 1 to 4 of
    ''' KCorrectForNonnewtonian are compared. Any difference gives OptionalUserDefined, otherwise
    ''' OptionalDefault; this section never reports Undefined.
    ''' </summary>
    Private Function CorrectionsStatus() As Status
        Dim DefaultSysData As New SystemProperties
        Call LoadSysDataDefaults(DefaultSysData)
        With LocalFluidData
            If GetBit(1, .KCorrectForNonnewtonian) <> GetBit(1, DefaultSysData.KCorrectForNonnewtonian) Then Return Status.OptionalUserDefined
            If GetBit(2, .KCorrectForNonnewtonian) <> GetBit(2, DefaultSysData.KCorrectForNonnewtonian) Then Return Status.OptionalUserDefined
            If GetBit(3, .KCorrectForNonnewtonian) <> GetBit(3, DefaultSysData.KCorrectForNonnewtonian) Then Return Status.OptionalUserDefined
            If GetBit(4, .KCorrectForNonnewtonian) <> GetBit(4, DefaultSysData.KCorrectForNonnewtonian) Then Return Status.OptionalUserDefined
            If .KCorrectForNonnewtonianMethod <> DefaultSysData.KCorrectForNonnewtonianMethod Then Return Status.OptionalUserDefined
            If .KCorrectForNonnewtonianJctsUsed <> DefaultSysData.KCorrectForNonnewtonianJctsUsed Then Return Status.OptionalUserDefined
            If .UseATKFInTurbulent <> DefaultSysData.UseATKFInTurbulent Then Return Status.OptionalUserDefined
            If .ATKFMethod <> DefaultSysData.ATKFMethod Then Return Status.OptionalUserDefined
            If .KCorrectForNonnewtonianApplied <> DefaultSysData.KCorrectForNonnewtonianApplied Then Return Status.OptionalUserDefined
        End With
        Return Status.OptionalDefault
    End Function
    ''' <summary>
    ''' Returns Undefined for invalid combinations. Otherwise it returns OptionalUserDefined when a
    ''' solid source is set or the calculation method is not detailed, and OptionalDefault in the
    ''' remaining cases. With SSL disabled, it always returns OptionalDefault.
    ''' </summary>
    Private Function SlurryDefinitionStatus() As Status
        If Not SSLEnabled Then Return Status.OptionalDefault
        Dim FluidIndex As Integer
        Dim ViscModw As viscModelConsts
        ' With no pipe attached, fluid 1 and the working copy's viscosity model are used; an
        ' attached pipe supplies its own FluidIndex and model, and index 0 means Undefined.
        If LocalPipeObj Is Nothing Then
            FluidIndex = 1
            ViscModw = LocalFluidData.ViscosityData.aes
        Else
            FluidIndex = LocalPipeObj.FluidIndex
            ViscModw = LocalPipeObj.ViscosityData.aes
        End If
        If FluidIndex = 0 Then Return Status.Undefined
        With LocalFluidData
            If .NumberOfProjectFluids > 0 Then
                ' With no solid source, two cases are invalid: a non-Newtonian model with positive
                ' concentration outside Alcoa mode, and WilsonAddieClift in Alcoa mode.
                Select Case .ProjectFluid(FluidIndex).FluidSolidSource
                    Case solidsourceEnum.solidsourceNone
                        If SlurryMode() <> slurrymodeEnum.slurrymodeAlcoa And ViscModw <> viscModelConsts.viscNewtonian And .ProjectFluid(FluidIndex).SolidConcentration > 0 Then Return Status.Undefined
                        If SlurryMode() = slurrymodeEnum.slurrymodeAlcoa And ViscModw = viscModelConsts.viscWilsonAddieClift Then Return Status.Undefined
                    Case solidsourceEnum.solidsourceUser, solidsourceEnum.solidsourceDatabase
                        With .ProjectFluid(FluidIndex)
                            ' Only mass and volume fraction concentrations are capped at 100; for
                            ' example, a mass fraction of 120 is Undefined, while other
                            ' concentration types skip the cap.
                            If (.SolidConcentrationType = Fluid.conctypeEnum.conctypeMassFraction Or .SolidConcentrationType = Fluid.conctypeEnum.conctypeVolFraction) Then
                                If .SolidConcentration > 100 Then Return Status.Undefined
                            End If
                            ' Written as Not (> 0), so zero, negative values and NaN all fail.
                            If Not (.SolidConcentration > 0) Then Return Status.Undefined
                            ' VB's And binds tighter than Or, so this reads ((Minimal And
                            ' WilsonAddieClift) Or FourComponent) And Not (Mu_s > 0). The
                            ' four-component model thus needs a positive Mu_s under every
                            ' calculation method, and WilsonAddieClift only under the minimal
                            ' method.
                            If (LocalFluidData.SlurryCalcMethod = GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal And ViscModw = viscModelConsts.viscWilsonAddieClift Or ViscModw = viscModelConsts.viscFourComponentModel) And Not (.Mu_s > 0) Then Return Status.Undefined
                            ' Under WASP, both checks apply only when apparent viscosity is
                            ' applied: a user apparent viscosity needs a positive constant, and
                            ' Hanks friction needs a positive yield stress.
                            If ViscModw = viscModelConsts.viscWASPMethod Then
                                If .ApplyApparentViscosity Then
                                    If .ApparentViscosityModel = Fluid_Mod.WaspViscType.WaspViscUser Then
                                        If Not (.ConstantApparentViscosity > 0) Then Return Status.Undefined
                                    End If
                                    If .ApplyHanksFriction Then
                                        If Not (.ApparentYieldStress > 0) Then Return Status.Undefined
                                    End If
                                End If

                            End If
                        End With
                End Select
            Else
                Return Status.Undefined
            End If

            ' After validation, any solid source other than 0 marks the section as user defined,
            ' as does a calculation method other than detailed.
            With LocalFluidData
                If .NumberOfProjectFluids > 0 Then
                    If .ProjectFluid(FluidIndex).FluidSolidSource <> 0 Then Return Status.OptionalUserDefined
                End If
            End With
            With LocalFluidData
                If .SlurryCalcMethod <> slurrycalcEnum.slurrycalcDetailed Then Return Status.OptionalUserDefined
            End With
        End With
        Return Status.OptionalDefault
    End Function
    ''' <summary>
    ''' Picks the required solid fields by solid source, viscosity model and calculation method. The
    ''' tail that maps valid data to OptionalUserDefined or OptionalDefault works as in
    ''' SlurryDefinitionStatus.
    ''' </summary>
    Private Function SolidsDefinitionStatus() As Status
        If Not SSLEnabled Then Return Status.OptionalDefault
        Dim FluidIndex As Integer
        Dim ViscModw As viscModelConsts
        If LocalPipeObj Is Nothing Then
            FluidIndex = 1
            ViscModw = LocalFluidData.ViscosityData.aes
        Else
            FluidIndex = LocalPipeObj.FluidIndex
            ViscModw = LocalPipeObj.ViscosityData.aes
        End If
        If FluidIndex = 0 Then Return Status.Undefined
        With LocalFluidData
            If .NumberOfProjectFluids > 0 Then
                ' Any analysis type other than steady needs a positive solid bulk modulus whenever
                ' a solid source is set.
                If FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeSteady Then
                    If .ProjectFluid(FluidIndex).FluidSolidSource <> solidsourceEnum.solidsourceNone Then
                        If .ProjectFluid(FluidIndex).FluidSolid.BulkModulusConstant <= 0 Then Return Status.Undefined
                    End If
                End If
                Select Case .ProjectFluid(FluidIndex).FluidSolidSource
                    Case solidsourceEnum.solidsourceNone
                    Case solidsourceEnum.solidsourceUser
                        ' Four-component model with user solids requires positive density, a
                        ' MeshType other than -1 and 2, at least one mesh point, some MeshPct
                        ' entry exactly 100, and a positive d100.
                        If ViscModw = viscModelConsts.viscFourComponentModel Then
                            With .ProjectFluid(FluidIndex).FluidSolid
                                If .DensityConstant <= 0 Then Return Status.Undefined
                                If .MeshType = -1 Then Return Status.Undefined
                                If .MeshType = 2 Then Return Status.Undefined
                                If .NumMeshPoints <= 0 Then Return Status.Undefined
                                If .NumMeshPoints > 0 Then
                                    Dim foundcumulative As Boolean = False
                                    ' Scans indices 0 through NumMeshPoints inclusive, so
                                    ' NumMeshPoints = 3 checks MeshPct(0) to MeshPct(3); the match
                                    ' uses exact equality.
                                    For i As Integer = 0 To .NumMeshPoints
                                        If .MeshPct(i) = 100 Then
                                            foundcumulative = True
                                            Exit For
                                        End If
                                    Next
                                    If Not foundcumulative Then Return Status.Undefined
                                End If
                                If .d100 <= 0 Then Return Status.Undefined
                            End With
                        ElseIf ViscModw = viscModelConsts.viscWilsonAddieClift Then
                            With .ProjectFluid(FluidIndex).FluidSolid
                                ' Required fields grow with the calculation method. Minimal needs
                                ' density, and simplified adds MExponent and d50. Detailed also
                                ' accepts MExponent = -1, which then requires a positive d85
                                ' greater than d50.
                                Select Case LocalFluidData.SlurryCalcMethod
                                    Case slurrycalcEnum.slurrycalcMinimal
                                        If .DensityConstant <= 0 Then Return Status.Undefined
                                    Case slurrycalcEnum.slurrycalcSimplified
                                        If .MExponent <= 0 Then Return Status.Undefined
                                        If .DensityConstant <= 0 Then Return Status.Undefined
                                        If .d50 <= 0 Then Return Status.Undefined
                                    Case slurrycalcEnum.slurrycalcDetailed
                                        If .MExponent <= 0 And .MExponent <> -1 Then Return Status.Undefined
                                        If .DensityConstant <= 0 Then Return Status.Undefined
                                        If .d50 <= 0 Then Return Status.Undefined
                                        If .MExponent = -1 Then
                                            If .d85 <= 0 Then Return Status.Undefined
                                            If .d85 <= .d50 Then Return Status.Undefined
                                        End If
                                        ' VoVs must be nonzero with magnitude at most 1; for
                                        ' example, -0.5 passes, while 0 and 1.2 fail.
                                        If .VoVs = 0 Or Math.Abs(.VoVs) > 1 Then Return Status.Undefined
                                End Select
                            End With
                        ElseIf ViscModw = viscModelConsts.viscWASPMethod Then
                            With .ProjectFluid(FluidIndex).FluidSolid
                                ' For WASP with user solids, only positive MeshPct entries over 0
                                ' to NumMeshPoints are summed, and the sum is compared with 1.0
                                ' through NearRealNumbers.
                                If .DensityConstant <= 0 Then Return Status.Undefined
                                If .NumMeshPoints <= 0 Then Return Status.Undefined
                                If .NumMeshPoints > 0 Then
                                    Dim TotalPercent As Single = 0
                                    For ii As Integer = 0 To .NumMeshPoints
                                        If .MeshPct(ii) > 0 Then TotalPercent += .MeshPct(ii)
                                    Next ii
                                    If Not NearRealNumbers(TotalPercent, 1.0, RelFracErr:=0.99999) Then Return Status.Undefined
                                End If
                            End With
                        End If
                    Case solidsourceEnum.solidsourceDatabase
                        ' Database solids under the four-component model get the user-solid checks
                        ' except the exact-100 entry and d100 tests.
                        If ViscModw = viscModelConsts.viscFourComponentModel Then
                            If .ProjectFluid(FluidIndex).FluidSolid.DensityConstant <= 0 Then Return Status.Undefined
                            If .ProjectFluid(FluidIndex).FluidSolid.MeshType = -1 Then Return Status.Undefined
                            If .ProjectFluid(FluidIndex).FluidSolid.MeshType = 2 Then Return Status.Undefined
                            If .ProjectFluid(FluidIndex).FluidSolid.NumMeshPoints <= 0 Then Return Status.Undefined
                        ElseIf ViscModw = viscModelConsts.viscWASPMethod Then
                            ' WASP with database solids requires MeshType to be exactly 2, the
                            ' value the four-component checks reject. It then applies the same
                            ' positive-sum test as the user case.
                            If .ProjectFluid(FluidIndex).FluidSolid.MeshType <> 2 Then Return Status.Undefined
                            If .ProjectFluid(FluidIndex).FluidSolid.DensityConstant <= 0 Then Return Status.Undefined
                            If .ProjectFluid(FluidIndex).FluidSolid.NumMeshPoints <= 0 Then Return Status.Undefined
                            If .ProjectFluid(FluidIndex).FluidSolid.NumMeshPoints > 0 Then
                                Dim TotalPercent As Single = 0
                                For ii As Integer = 0 To .ProjectFluid(FluidIndex).FluidSolid.NumMeshPoints
                                    If .ProjectFluid(FluidIndex).FluidSolid.MeshPct(ii) > 0 Then TotalPercent += .ProjectFluid(FluidIndex).FluidSolid.MeshPct(ii)
                                Next ii
                                If Not NearRealNumbers(TotalPercent, 1.0, RelFracErr:=0.99999) Then Return Status.Undefined
                            End If
                        End If
                End Select
            Else
                Return Status.Undefined
            End If
            With LocalFluidData
                If .NumberOfProjectFluids > 0 Then
                    If .ProjectFluid(FluidIndex).FluidSolidSource <> 0 Then Return Status.OptionalUserDefined
                End If
            End With
            With LocalFluidData
                If .SlurryCalcMethod <> slurrycalcEnum.slurrycalcDetailed Then Return Status.OptionalUserDefined
            End With
        End With
        Return Status.OptionalDefault
    End Function
    ''' <summary>
    ''' Builds a text summary of fluid identity used to detect and show fluid changes. It starts
    ''' with a database prefix, then lists each fluid on its own line with its mixture components.
    ''' Any source with no case here gets no prefix.
    ''' </summary>
    Private Function OverviewString() As String
        Dim s As String = ""
        Select Case LocalFluidData.DatabaseSource
            Case ComponentData.fluiddatasourceEnum.fluiddatasourceASME
                s &= "AFT Standard: "
            Case ComponentData.fluiddatasourceEnum.fluiddatasourceASMESteam
                s &= "ASME Steam Tables: "
            Case ComponentData.fluiddatasourceEnum.fluiddatasourceCHEMPAK, ComponentData.fluiddatasourceEnum.fluiddatasourceUserChempak
                s &= "Chempak: "
            Case ComponentData.fluiddatasourceEnum.fluiddatasourceREFPROP, ComponentData.fluiddatasourceEnum.fluiddatasourceUserREFPROP
                s &= "NIST REFPROP: "
        End Select
        If LocalFluidData.NumberOfProjectFluids < 1 Then
            ' With no fluids the result is just the prefix plus Undefined, for example "Chempak:
            ' Undefined".
            Return s & "Undefined"
        Else
            Dim t As String = ""
            For ii As Integer = 1 To LocalFluidData.NumberOfProjectFluids
                If ii <> 1 Then t &= vbNewLine
                ' With SSL on and the default source, the name "User Specified" is shown as
                ' "Unspecified".
                If (SSLEnabled) AndAlso (LocalFluidData.DatabaseSource = ComponentData.fluiddatasourceEnum.fluiddatasourceDefault) AndAlso (LocalFluidData.ProjectFluid(ii).FluidName = "User Specified") Then
                    t &= "Unspecified"
                Else
                    t &= LocalFluidData.ProjectFluid(ii).FluidName
                End If
                ' Mixtures append their components with no comma after the last one; for example,
                ' a two-part mix shows "Mix - A (0.5), B (0.5)".
                If LocalFluidData.ProjectFluid(ii).CPNumFluidsInMixture > 0 Then
                    t &= " - "
                    For jj As Integer = 1 To LocalFluidData.ProjectFluid(ii).CPNumFluidsInMixture
                        t &= LocalFluidData.ProjectFluid(ii).CPMixture(jj).Fluidname & " (" & LocalFluidData.ProjectFluid(ii).CPMixture(jj).MixtureFraction & ")" & CStr(If(jj <> LocalFluidData.ProjectFluid(ii).CPNumFluidsInMixture, ", ", ""))
                    Next
                End If
            Next
            ' With several fluids the prefix sits on its own line; a single fluid follows it
            ' directly, as in "NIST REFPROP: Water".
            Return s & CStr(If(LocalFluidData.NumberOfProjectFluids > 1, vbNewLine, "")) & t
        End If
    End Function
    ''' <summary>
    ''' Fraction basis applies only to the Chempak and REFPROP sources, and any FractionUnitsType
    ''' other than mass reads as Mole. No return type is declared, so the result is an Object.
    ''' </summary>
    Private Function MixtureUnitString()
        Select Case LocalFluidData.DatabaseSource
            Case ComponentData.fluiddatasourceEnum.fluiddatasourceCHEMPAK, ComponentData.fluiddatasourceEnum.fluiddatasourceUserChempak, _
                 ComponentData.fluiddatasourceEnum.fluiddatasourceREFPROP, ComponentData.fluiddatasourceEnum.fluiddatasourceUserREFPROP
                Return If(LocalFluidData.FractionUnitsType = GlobalDeclarations.fractiontypeEnum.fractiontypeMass, "Mass", "Mole")
            Case Else
                Return "N/A"
        End Select
    End Function
    ''' <summary>
    ''' Builds a three-line summary. State and sonic velocity accuracy apply only to Chempak
    ''' sources. The gamma line follows one rule for every source: N/A for user gamma, otherwise
    ''' Standard, or High for any value other than GammaStandard.
    ''' </summary>
    Private Function AccuracyString() As String
        Dim s As String = ""
        Select Case LocalFluidData.DatabaseSource
            Case ComponentData.fluiddatasourceEnum.fluiddatasourceCHEMPAK, ComponentData.fluiddatasourceEnum.fluiddatasourceUserChempak
                s &= "State: " & CStr(If(LocalFluidData.InterpolationAccuracy = interpolationmethodEnum.InterpolationmethodStandard, "Standard", "High")) & vbNewLine
                s &= "Sonic Velocity: " & CStr(If(LocalFluidData.SonicSpeedAccuracy = sonicspeedmethodEnum.Sonicspeedmethodstandard, "Standard", "High")) & vbNewLine
                s &= "Specific Heat Ratio: " & CStr(If(LocalFluidData.GammaSource = GlobalDeclarations.gammasourceEnum.gammasourceUser, "N/A", CStr(If(LocalFluidData.GammaAccuracy = gammainterpolationEnum.GammaStandard, "Standard", "High"))))
                Return s
            Case Else
                Return "State: N/A" & vbNewLine & "Sonic Velocity: N/A" & vbNewLine & "Specific Heat Ratio: " & CStr(If(LocalFluidData.GammaSource = GlobalDeclarations.gammasourceEnum.gammasourceUser, "N/A", CStr(If(LocalFluidData.GammaAccuracy = gammainterpolationEnum.GammaStandard, "Standard", "High"))))
        End Select
    End Function
    Private Function GammaString() As String
        ' For example, user gamma 1.4 gives "User: 1.4", so a change to the user value alone
        ' changes the text.
        Return CStr(If(LocalFluidData.GammaSource = GlobalDeclarations.gammasourceEnum.gammasourceUser, "User: " & LocalFluidData.GammaUser, "Library"))
    End Function
    Private Function StateEquationString() As String
        ' Applies to ASME only, and an unlisted StateModel returns Nothing. The constant-Z label
        ' includes the user Z, so a change to Z alone is reported.
        If LocalFluidData.DatabaseSource <> ComponentData.fluiddatasourceEnum.fluiddatasourceASME Then Return "N/A"
        Select Case LocalFluidData.StateModel
            Case GlobalDeclarations.StateModelEnum.StateModelZConstant
                Return "Constant Z: " & CStr(LocalFluidData.CompressibilityFactorUser)
            Case GlobalDeclarations.StateModelEnum.StateModelIdealGas
                Return "Ideal Gas"
            Case GlobalDeclarations.StateModelEnum.StateModelRedlichKwong
                Return "Redlich-Kwong"
            Case GlobalDeclarations.StateModelEnum.StateModelThreeParameter
                Return "Three-Parameter"
            Case GlobalDeclarations.StateModelEnum.StateModelSoaveRedlichKwong
                Return "Soave-Redlich-Kwong"
            Case GlobalDeclarations.StateModelEnum.StateModelPengRobinson
                Return "Peng-Robinson"
        End Select
    End Function
    Private Function EnthalpyModelString() As String
        ' Applies to ASME only; an unlisted enthalpy model returns Nothing.
        If LocalFluidData.DatabaseSource <> ComponentData.fluiddatasourceEnum.fluiddatasourceASME Then Return "N/A"
        Select Case LocalFluidData.EnthalpyModel
            Case GlobalDeclarations.EnthalpyModelEnum.EnthalpyModelGeneralized
                Return "Generalized"
            Case GlobalDeclarations.EnthalpyModelEnum.EnthalpyModelReference
                Return "Reference"
            Case GlobalDeclarations.EnthalpyModelEnum.EnthalpyModelTable
                Return "Table"
        End Select
    End Function
    Private Function ViscosityModelString() As String
        ' Models with no case here, such as the four-component and WASP models checked in the
        ' slurry status methods, return Nothing.
        Select Case LocalFluidData.ViscosityData.aes
            Case GlobalDeclarations.viscModelConsts.viscNewtonian          '// Newtonian
                Return "Newtonian"
            Case GlobalDeclarations.viscModelConsts.viscDuffyPower         '// Paper Stock - Duffy
                Return "Paper Stock - Duffy"
            Case GlobalDeclarations.viscModelConsts.viscBrechtHellerPower  '// Paper Stock - Brecht and Heller
                Return "Paper Stock - Brecht and Heller"
            Case GlobalDeclarations.viscModelConsts.viscPowerLaw           '// Power Law
                Return "Power Law"
            Case GlobalDeclarations.viscModelConsts.viscBinghamPlastic     '// Bingham Plastic
                Return "Bingham Plastic"
            Case GlobalDeclarations.viscModelConsts.viscMissing            '// Missing Viscosity Model
                Return "MISSING_VISC"
            Case GlobalDeclarations.viscModelConsts.viscIMPCustomLoss      '// Homogeneous Scale-Up
                Return "Homogeneous Scale-up"
            Case GlobalDeclarations.viscModelConsts.viscWilsonAddieClift   '// Herschel-Bulkley
                Return "Herschel-Bulkley"
        End Select
    End Function
    Private Function HeatTransferModelString() As String
        ' ConstantDensity adds a suffix only for the variable and single-fluid heat transfer
        ' options, and any nonzero value counts as set.
        Select Case LocalFluidData.VariableProperties
            Case ComponentData.PropertiesEnum.propertiesFIXED
                Return "Constant"
            Case ComponentData.PropertiesEnum.propertiesVARIABLE
                Return "Variable" & CStr(If(LocalFluidData.ConstantDensity <> 0, " (Constant Density)", ""))
            Case ComponentData.PropertiesEnum.propertiesHEATTRANSFER
                Return "Heat Transfer With Energy Balance (Single Fluid)" & CStr(If(LocalFluidData.ConstantDensity <> 0, " (Constant Density)", ""))
            Case ComponentData.PropertiesEnum.propertiesHEATTRANSFER_MULTIFLUID
                Return "Heat Transfer With Energy Balance (Multiple Fluids)"
        End Select
    End Function
    Private Function CorrectionMethodString() As String
        ' The improved-variant suffix appears only under ATKF, and any method other than ATKF or
        ' pipe friction reads None.
        If LocalFluidData.KCorrectForNonnewtonianMethod = ComponentData.kcorrectTypeEnum.kcorrectATKF Then
            Return "Adjusted Turbulent K Factor Method" & CStr(If(LocalFluidData.ATKFMethod = ComponentData.ATKFMethodEnum.atkfImproved, " (Improved)", ""))
        ElseIf LocalFluidData.KCorrectForNonnewtonianMethod = ComponentData.kcorrectTypeEnum.kcorrectPipeFriction Then
            Return "Non-Newtonian to Newtonian Friction Ratio Multiplier"
        Else
            Return "None"
        End If
    End Function
End Class
End Namespace
