' Fills a caller's array with one chosen slurry result per row. Each value comes either from the
' solved pipe objects in PipeObj and SystemData or from what GetSlurryPipeIndexOrValueFromOutFile
' returns for that row. The sub first settles the time step and whether the output file is read,
' then sets the row range from Index, then the chosen output type picks one unit factor before its
' row loop. In every loop the lookup runs first, because it sets PipeIndex and mysinglevar; the
' live branch then applies status, solids and model gates. GetSpecialOutputFlags marks blank or
' invalid rows, and a TYPICAL_VALUE threshold keeps those flags out of scaling.
Imports CodeBase.ComponentData
Imports CodeBase.GlobalDeclarations
Imports CodeBase.SolveMod

Partial Module SolveMod

#Region "SlurryOutputVars"

    ''' <summary>
    ''' Get slurry output variables.
    ''' </summary>
    ''' <param name="NumDataObjs">NumDataObjs</param>
    ''' <param name="RowPipeIndex">RowPipeIndex</param>
    ''' <param name="TempArray">TempArray</param>
    ''' <param name="OutType">OutType.</param>
    ''' <param name="Units">Units</param>
    ''' <param name="Index">Index</param>
    ''' <param name="ConvertUnits">ConvertUnits.</param>
    ''' <param name="TimeStep">TimeStep.</param>
    ''' <param name="UseOutputFile">UseOutputFile</param>
    Friend Sub GetSlurryOutputVars(ByRef NumDataObjs As Integer, ByRef RowPipeIndex() As Integer, ByRef TempArray() As Double, ByRef OutType As SlurryOutputEnum,
                                   ByRef Units As String, ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True,
                                   Optional ByVal TimeStep As Integer = -1, Optional ByVal UseOutputFile As Boolean = False)

        ' Fills TempArray(StartIndex..EndIndex) in place for one slurry output type. Rows outside
        ' that range are never touched. Each row uses the live pipe when the lookup returns a
        ' positive PipeIndex, and otherwise the single value returned in mysinglevar. Unsolved
        ' pipes get BLANK_VALUE. Outputs that do not apply to the pipe's fluid, viscosity model or
        ' calculation method get INVALID_VALUE.
        Dim L, StartIndex, EndIndex As Integer
        ' This is a local copy. Forcing a file read for a transient step must not change
        ' UseOutputFile, which the steady branch still tests.
        Dim UseOutputFileRead As Boolean = UseOutputFile
        ' Holds the pipe number that the lookup hands back for the current row. Only a positive
        ' value is used, and it indexes PipeObj directly, so any positive number the lookup
        ' returns has to be a valid PipeObj slot. Zero or a negative value sends the row to the
        ' mysinglevar branch instead.
        Dim PipeIndex As Integer
        ' Row value handed back by the lookup when it gives no live pipe. It is a Double, so a
        ' value read from file keeps full precision until it meets the Single unit factor in a
        ' product. In cases without any factor it is copied to TempArray as it stands.
        Dim mysinglevar As Double
        ' The factor is Single, so it carries about seven significant digits. It stays 1 for cases
        ' that never set it, and for every case when ConvertUnits is False, so those rows stay in
        ' stored units.
        Dim UnitConversionFactor As Single = 1
        ' Shared by all rows but written only in the Qt_Limit case, just before it is tested
        ' there. No row reads a value left over from an earlier row, because the test and the
        ' division both follow the fresh assignment.
        Dim PctTot As Double
        ' Scratch index into SystemData.ProjectFluid. The cases that use it reload it from the
        ' pipe's FluidIndex on every row before reading the fluid. Other cases read
        ' PipeObj(PipeIndex).FluidIndex inline instead, so they never depend on a value left in
        ' index1 by an earlier row.
        Dim index1 As Integer
        ' These Single locals serve only the two neutral-buoyancy minimum-velocity cases.
        ' GetPipeAngleValues rewrites them once per length segment, and they are shared across
        ' rows, so each segment works from whatever that call last wrote.
        Dim LocalAngleRad, LocalAngleDegrees, LocalX As Single

        ' Water-hammer transient runs follow the same time-step rules as steady runs. Every other
        ' analysis type takes the transient path.
        Dim DoSteady As Boolean = (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady _
                                   Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH)
        ' The time-step and file decision is made once, before any row is filled, and every row
        ' then uses the same TimeStep and UseOutputFileRead. One call therefore never mixes rows
        ' from different steps, and the caller's TimeStep is overwritten locally in every
        ' steady-like path.
        If DoSteady Then
            ' Example: in a steady run, a request for all rows from file (Index -1, UseOutputFile
            ' True) ends with TimeStep 0. The same request with Index 3, or with UseOutputFile
            ' False, ends with TimeStep -1. UseOutputFileRead keeps the caller's flag in both
            ' cases, since only the transient branch can force it on.
            If Index = -1 Then
                ' In steady-like runs the caller's TimeStep is ignored. It becomes 0 only when all
                ' rows (Index = -1) are read from the output file. Every other case uses -1.
                If UseOutputFile = True Then TimeStep = 0 Else TimeStep = -1
            Else
                TimeStep = -1
            End If
        Else
            ' In a transient run with no step given, reading from file uses the step currently
            ' selected on the output form.
            If TimeStep = -1 And UseOutputFileRead = True Then
                ' Example: a transient call with TimeStep -1 and UseOutputFile True, while the
                ' output form shows step 12, reads step 12. The next test then sees 12 ≥ 0 and
                ' keeps UseOutputFileRead True. With UseOutputFile False and TimeStep -1, neither
                ' test fires and rows come from the live pipes.
                TimeStep = FORMOutput.CurrentStep
            End If
            ' Any step of 0 or more forces reading from the output file, even if the caller passed
            ' UseOutputFile False.
            If TimeStep >= 0 Then UseOutputFileRead = True
        End If

        ' Row range rules: Index > 0 fills only that one row. Index = -1 fills every
        ' MSSlurryOutput item. Index = 0 or below -1 fills rows 1 to NumDataObjs. TempArray must
        ' be dimensioned to at least EndIndex.
        If Index > 0 Then
            ' Example: Index 5 gives a loop of one pass with L = 5, so only TempArray(5) changes
            ' and the lookup is asked about that row alone. Index is also passed into every lookup
            ' call, so the lookup can tell a single-row request from a range request.
            StartIndex = Index
            EndIndex = Index
        ElseIf Index = -1 Then
            StartIndex = 1
            ' In this mode the upper bound comes from MSSlurryOutput, and NumDataObjs is not used.
            ' If NumItems is 0 the loop bounds run 1 to 0, no pass is made, and TempArray is left
            ' exactly as the caller gave it.
            EndIndex = MSSlurryOutput.NumItems
        Else
            StartIndex = 1
            ' Example: Index 0 with NumDataObjs 4 fills rows 1 to 4. Index -2 takes this same
            ' branch, because only -1 has its own rule. NumDataObjs 0 gives an empty range, so
            ' nothing is written.
            EndIndex = NumDataObjs
        End If

        ' With ConvertUnits False, none of the per-case assignments below run, so this 1 is what
        ' every case multiplies by.
        If ConvertUnits = False Then UnitConversionFactor = 1
        ' The enum is copied only to drive the Select. Each lookup call still converts OutType
        ' itself, so the output code sent to the lookup always matches the case being filled.
        Dim slurryOut As SlurryOutputEnum = OutType
        ' Each case sets its factor once, before its loop, because the factor depends only on
        ' Units and not on the row. The converters fall into families (fraction, density,
        ' viscosity, velocity, length, gradient, pressure, mass rate, volume rate and angle), and
        ' each is applied as one multiplier. Tau alone converts each value through a function call
        ' instead of a multiplier.
        Select Case slurryOut

            ' Shows the fluid's solid volume fraction. With ConvertUnits True,
            ' Convert_From_decimal(Units) gives the factor. For example, a factor of 100 would
            ' show a SolidVolFraction of 0.25 as 25, while a factor of 1 leaves it as 0.25.
            Case SlurryOutputEnum.PctSolids
                If ConvertUnits Then UnitConversionFactor = Convert_From_decimal(Units)
                ' Each pass makes one lookup call and then writes exactly one TempArray slot, L.
                ' Rows in the range are therefore always overwritten, even when the pipe is
                ' unsolved, because that case writes the blank flag.
                For L = StartIndex To EndIndex
                    ' PipeIndex and mysinglevar are overwritten on every row. OutType goes to the
                    ' lookup as the numeric code of the enum, because CStr of an enum gives its
                    ' number.
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    ' A positive PipeIndex means the value comes from the solved pipe object. Zero
                    ' or negative means the value already sits in mysinglevar.
                    If PipeIndex > 0 Then
                        ' A nonzero SolutionStatus shows as blank rather than invalid. Invalid is
                        ' kept for outputs that cannot apply to the pipe.
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        Else
                            'here pipe data object for a slurry stream.
                            index1 = PipeObj(PipeIndex).FluidIndex
                            ' Read from the project fluid, so every pipe sharing a FluidIndex
                            ' shows the same fraction.
                            TempArray(L) = UnitConversionFactor * SystemData.ProjectFluid(index1).SolidVolFraction
                        End If
                    Else
                        ' Only values above the TYPICAL_VALUE threshold are scaled. Anything at or
                        ' below it is copied unchanged, so a special marker read from file is
                        ' never multiplied. The same rule appears in most cases below.
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Mass-fraction twin of PctSolids. It uses the same fluid lookup, the same decimal
            ' factor and the same blank and threshold rules, but reads SolidMassFraction. A row
            ' can therefore differ between the two cases only through the fraction field.
            Case SlurryOutputEnum.PctSolidsm
                If ConvertUnits Then UnitConversionFactor = Convert_From_decimal(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        Else
                            index1 = PipeObj(PipeIndex).FluidIndex
                            TempArray(L) = UnitConversionFactor * SystemData.ProjectFluid(index1).SolidMassFraction
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Reads SLROutput_Sm from the pipe object rather than from the project fluid. Two
            ' pipes that share one fluid can therefore show different values here, unlike
            ' PctSolids and PctSolidsm.
            Case SlurryOutputEnum.ImSlurry
                ' SLROutput_Sm goes through the density converters with "S.G. water" as its stored
                ' unit. The requested Units decide how it is shown.
                If ConvertUnits Then UnitConversionFactor = (Convert_From_lbm_ft3(Units) * Convert_To_lbm_ft3("S.G. water"))
                ' There is no solids check in this case. A solved pipe carrying a fluid with no
                ' solids still shows its SLROutput_Sm scaled by the specific-gravity factor.
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        Else
                            TempArray(L) = UnitConversionFactor * PipeObj(PipeIndex).SLROutput_Sm
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Unlike ImSlurry and S_Slurry, this case reads the fluid's DensitySolids and checks
            ' NumSolidsAdded first. A solved pipe whose fluid has no solids is therefore flagged
            ' invalid rather than shown as zero.
            Case SlurryOutputEnum.Dens_Slurry
                ' DensitySolids is treated as stored in CP_DENSITY_UNITS.
                If ConvertUnits Then UnitConversionFactor = (Convert_From_lbm_ft3(Units) * Convert_To_lbm_ft3(CP_DENSITY_UNITS))
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        Else
                            ' index1 is reloaded here so the solids count and the density below
                            ' come from the same fluid record as this pipe's FluidIndex.
                            index1 = PipeObj(PipeIndex).FluidIndex
                            ' A fluid with no solids added has no solids density, so the row is
                            ' flagged invalid before the density is read.
                            If SystemData.ProjectFluid(index1).NumSolidsAdded = 0 Then
                                TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                            Else
                                TempArray(L) = UnitConversionFactor * SystemData.ProjectFluid(index1).DensitySolids
                            End If
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' The liquid specific gravity comes straight from SLROutput_Sf on the pipe. There is
            ' no solids check, so a clear-fluid pipe still shows a value once solved.
            Case SlurryOutputEnum.S_Slurry
                ' SLROutput_Sf uses the same specific-gravity scaling as ImSlurry.
                If ConvertUnits Then UnitConversionFactor = (Convert_From_lbm_ft3(Units) * Convert_To_lbm_ft3("S.G. water"))
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        Else
                            TempArray(L) = UnitConversionFactor * PipeObj(PipeIndex).SLROutput_Sf
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Shows SLROutput_if with the ft/ft gradient factor. There is no solids check, so it
            ' is also filled for a clear fluid. That matches dHdp below, which falls back to this
            ' same field when no solids are added.
            Case SlurryOutputEnum.im_f
                If ConvertUnits Then UnitConversionFactor = Convert_From_FtPerFt(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        Else
                            TempArray(L) = UnitConversionFactor * PipeObj(PipeIndex).SLROutput_if
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Same ft/ft factor as im_f, but a pipe whose fluid has no solids is flagged invalid.
            ' The mixture gradient is only shown where solids exist. The status test comes first,
            ' so an unsolved pipe shows blank even if it has no solids.
            Case SlurryOutputEnum.im
                If ConvertUnits Then UnitConversionFactor = Convert_From_FtPerFt(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = UnitConversionFactor * PipeObj(PipeIndex).SLROutput_im
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' The jm gradient is gated exactly like im: blank if unsolved, invalid without solids,
            ' otherwise scaled by the ft/ft factor. jm is also the field dHdp_Avg multiplies by
            ' pipe length.
            Case SlurryOutputEnum.jm
                If ConvertUnits Then UnitConversionFactor = Convert_From_FtPerFt(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = UnitConversionFactor * PipeObj(PipeIndex).SLROutput_jm
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Shows the pipe's own mu, not the fluid's ViscosityPureFluid that mu_Liquid reads.
            ' Only Convert_From_lbm_p_sec_ft is applied, with no stored-unit converter chained in,
            ' so mu is scaled from the converter's base unit directly.
            Case SlurryOutputEnum.mu
                If ConvertUnits Then UnitConversionFactor = Convert_From_lbm_p_sec_ft(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        Else
                            TempArray(L) = UnitConversionFactor * PipeObj(PipeIndex).mu
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            Case SlurryOutputEnum.mu_Liquid
                ' ViscosityPureFluid is treated as stored in Pa-sec.
                If ConvertUnits Then UnitConversionFactor = Convert_From_lbm_p_sec_ft(Units) * Convert_To_lbm_p_sec_ft("Pa-sec")
                ' The value comes from the project fluid, so every pipe on the same FluidIndex
                ' shows one number. There is no solids check, since the pure-fluid viscosity
                ' exists with or without solids.
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        Else
                            index1 = PipeObj(PipeIndex).FluidIndex
                            TempArray(L) = UnitConversionFactor * SystemData.ProjectFluid(index1).ViscosityPureFluid
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            Case SlurryOutputEnum.Velocity50
                ' The second factor is for meters/sec, so SLROutput_V50 is scaled as if held in
                ' meters/sec rather than ft/s.
                If ConvertUnits Then UnitConversionFactor = (Convert_From_FPS(Units) * Convert_to_FPS("meters/sec"))
                ' For each live row the tests run in a fixed order: status (blank), then the
                ' system or pipe viscosity model, then the calculation method, then solids. The
                ' first test that fails decides the flag, and the later ones are not evaluated for
                ' that row.
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> Mehta2004 Then
                            ' Viscosity model is not calculating the d50 particle size.
                            ' So velocity cannot be calculated.
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> Mehta2004 Then
                            ' With VariableProperties = 1 the pipe's own viscosity model is
                            ' tested. With 0 the system model is tested. Any other value passes
                            ' both model checks.
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                            ' Velocity50 rejects only the Minimal calculation method. Vt50 below
                            ' is stricter and needs Detailed.
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = UnitConversionFactor * PipeObj(PipeIndex).SLROutput_V50
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Shares the meters/sec factor with Velocity50 and reads SLROutput_Vt50. A system with
            ' VariableProperties other than 0 or 1 passes both model tests here too, so only the
            ' status, method and solids checks can reject it.
            Case SlurryOutputEnum.Vt50
                If ConvertUnits Then UnitConversionFactor = (Convert_From_FPS(Units) * Convert_to_FPS("meters/sec"))
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> Mehta2004 Then
                            ' Viscosity model is not calculating the d50 particle size.
                            ' So velocity cannot be calculated.
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.SlurryCalcMethod <> slurrycalcEnum.slurrycalcDetailed Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = UnitConversionFactor * PipeObj(PipeIndex).SLROutput_Vt50
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Here solids are checked before the model, and the model does not reject anything. It
            ' only picks where the settling velocity comes from: vis4CM computes it, and every
            ' other model reads SLROutput_Vsm50. All three sources share the meters/sec factor.
            Case SlurryOutputEnum.Vsm50
                If ConvertUnits Then UnitConversionFactor = (Convert_From_FPS(Units) * Convert_to_FPS("meters/sec"))
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes = vis4CM Then
                            ' Under the 4CM model the settling velocity is computed here instead
                            ' of read from SLROutput_Vsm50.
                            TempArray(L) = UnitConversionFactor * Get4CMMaxSettlingVelocity(PipeIndex, -1)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes = vis4CM Then
                            ' Same computed value as the system-model branch above, chosen instead
                            ' when each pipe carries its own model. The second argument -1 is
                            ' passed as it stands.
                            TempArray(L) = UnitConversionFactor * Get4CMMaxSettlingVelocity(PipeIndex, -1)
                        Else
                            TempArray(L) = UnitConversionFactor * PipeObj(PipeIndex).SLROutput_Vsm50
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' No unit factor is set for this case. Both the live value and the value read from
            ' file are shown as stored.
            Case SlurryOutputEnum.dHdp_m
                'dHdp_m is a specialized output variable for the higher solids concentration results.
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    ' Both model tests here accept vis4CM as well as Mehta2004, a wider gate than
                    ' Velocity50, which accepts only Mehta2004. The method test then rejects only
                    ' Minimal, and solids come last.
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso (SystemData.ViscosityData.aes <> vis4CM And SystemData.ViscosityData.aes <> Mehta2004) Then
                            'we are not calculating d50 so we cannot calculate dHdp_m for higher solids concentrations.
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso (PipeObj(PipeIndex).ViscosityData.aes <> vis4CM _
                            And PipeObj(PipeIndex).ViscosityData.aes <> Mehta2004) Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            ' SLROutput_M is copied with no factor and no threshold test, since
                            ' this case never sets a unit factor.
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_M
                        End If
                    Else
                        ' File values are copied unchanged, matching the live branch, which also
                        ' applies no factor.
                        TempArray(L) = mysinglevar
                    End If
                Next L

            Case SlurryOutputEnum.d50
                ' SLROutput_d50 is scaled as a value stored in mm.
                If ConvertUnits Then UnitConversionFactor = (Convert_From_Feet(Units) * Convert_To_Feet("mm"))
                ' Under method 0, Mehta2004 is rejected here. Under any other method every model
                ' passes the first two tests. That is looser than d85, whose tests reject
                ' Mehta2004 under every method except Detailed.
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        ElseIf SystemData.SlurryCalcMethod = 0 AndAlso
                            (SystemData.VariableProperties = 0 And SystemData.ViscosityData.aes = Mehta2004) Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.SlurryCalcMethod = 0 AndAlso
                            (SystemData.VariableProperties = 1 And PipeObj(PipeIndex).ViscosityData.aes = Mehta2004) Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            ' The mm-based factor turns the stored particle size into the
                            ' requested length unit. The threshold test is not needed here because
                            ' the gates above already wrote any flag to the other branches.
                            TempArray(L) = UnitConversionFactor * PipeObj(PipeIndex).SLROutput_d50
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Same mm factor and solids test as d50. The method test compares against Detailed, so
            ' a Minimal run with Mehta2004 is rejected here just as method 0 is.
            Case SlurryOutputEnum.d85
                If ConvertUnits Then UnitConversionFactor = (Convert_From_Feet(Units) * Convert_To_Feet("mm"))
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        ElseIf SystemData.SlurryCalcMethod <> slurrycalcEnum.slurrycalcDetailed AndAlso
                            (SystemData.VariableProperties = 0 And SystemData.ViscosityData.aes = Mehta2004) Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.SlurryCalcMethod <> slurrycalcEnum.slurrycalcDetailed AndAlso
                            (SystemData.VariableProperties = 1 And PipeObj(PipeIndex).ViscosityData.aes = Mehta2004) Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = UnitConversionFactor * PipeObj(PipeIndex).SLROutput_d85
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Uses the plain feet factor, so IDFeet is scaled from feet. For example, an input
            ' diameter of 0.5 ft with a factor of 12 would show 6. There is no mm conversion
            ' chained in, unlike d50 and d85.
            Case SlurryOutputEnum.Diam
                If ConvertUnits Then UnitConversionFactor = Convert_From_Feet(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        ' The input diameter is used, not the solver-reduced one. There is no
                        ' status or solids check, so unsolved pipes also show a value.
                        TempArray(L) = UnitConversionFactor * PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
                    Else
                        TempArray(L) = UnitConversionFactor * mysinglevar
                    End If
                Next L

            ' The head loss is a gradient times a length, which leaves a length. That is why the
            ' factor comes from Convert_From_Feet rather than the ft/ft converter that the
            ' gradient cases use.
            Case SlurryOutputEnum.dHdp
                If ConvertUnits Then UnitConversionFactor = Convert_From_Feet(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            ' A status test alone guards this case. The solids count only chooses
                            ' between the clear and mixture gradients, so a solved pipe always
                            ' gets a number here.
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            ' Without solids the clear-fluid gradient is used over total length
                            ' plus equivalent length. For example, 0.02 ft/ft × (1000 + 200) = 24
                            ' ft.
                            TempArray(L) = UnitConversionFactor * PipeObj(PipeIndex).SLROutput_if * (PipeObj(PipeIndex).LengthTotalFeet + PipeObj(PipeIndex).PipeTotalEquivLengthFeet)
                        Else
                            ' With solids, the mixture gradient SLROutput_im is used over the same
                            ' total-plus-equivalent length.
                            TempArray(L) = UnitConversionFactor * PipeObj(PipeIndex).SLROutput_im * (PipeObj(PipeIndex).LengthTotalFeet + PipeObj(PipeIndex).PipeTotalEquivLengthFeet)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Needs solids, unlike dHdp, which falls back to the clear-fluid gradient. The length
            ' factor is again a feet converter because jm times length is a head.
            Case SlurryOutputEnum.dHdp_Avg
                If ConvertUnits Then UnitConversionFactor = Convert_From_Feet(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            ' The average head uses jm over LengthTotalFeet only, without
                            ' equivalent length. For example, 0.03 × 1000 = 30 ft.
                            TempArray(L) = UnitConversionFactor * PipeObj(PipeIndex).SLROutput_jm * PipeObj(PipeIndex).LengthTotalFeet
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' This is confusing, because for settling flow, this is the total pressure gradient.
            ' dPf_Total is an unambiguous variable name, and more applicable considering the slurry flow.

            Case SlurryOutputEnum.dPf_Total
                ' The sum of the friction and hydrostatic terms is formed first, so both parts get
                ' the same pressure factor. For example, 5 psid friction plus 2 psid hydrostatic
                ' gives 7, which is then scaled once.
                If ConvertUnits Then UnitConversionFactor = Convert_From_psid(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        Else
                            ' Friction R × flow² plus the hydrostatic term. For example, R =
                            ' 0.0005 and flow = 100 give 5 psid before DP_PipeHydro is added.
                            ' Squaring drops the flow sign in the friction part.
                            TempArray(L) = UnitConversionFactor * (PipeObj(PipeIndex).OutputRPipe * PipeObj(PipeIndex).OutputFlowPipe ^ 2 + DP_PipeHydro(PipeIndex))
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            Case SlurryOutputEnum.Velocity
                If ConvertUnits Then UnitConversionFactor = Convert_From_FPS(Units)
                ' No status check is made, so every live row gets a velocity from the stored flow.
                ' The sign of OutputFlowPipe is kept, so reverse flow shows as a negative
                ' velocity. This differs from SettleVel and Qt_Limit, which take the absolute
                ' value.
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        With PipeObj(PipeIndex)
                            ' Mass flow over (solver-reduced area × rho) gives velocity. For
                            ' example, 100 / (0.5 × 62.4) ≈ 3.2 ft/s. SolutionStatus is not
                            ' checked here.
                            TempArray(L) = UnitConversionFactor * .OutputFlowPipe / (.Area(diaChangeEnum.diaSolverReduced) * .rho)
                        End With
                    Else
                        TempArray(L) = UnitConversionFactor * mysinglevar
                    End If
                Next L

            ' Every live row shows its stored flow, with no status or solids check. The sign is
            ' kept, so reverse flow stays negative.
            Case SlurryOutputEnum.MassFlowRate
                ' The three -1 arguments are passed as they stand to the mass-rate converter.
                If ConvertUnits Then UnitConversionFactor = Convert_from_lbm_s(Units, -1, -1, -1)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        ' OutputFlowPipe is scaled as a mass rate in lbm/s. SolutionStatus is not
                        ' checked here.
                        TempArray(L) = UnitConversionFactor * PipeObj(PipeIndex).OutputFlowPipe
                    Else
                        TempArray(L) = UnitConversionFactor * mysinglevar
                    End If
                Next L

            ' The solids test runs without a status test. A pipe with solids therefore gets a
            ' product of its stored flow and mass fraction whether or not it solved.
            Case SlurryOutputEnum.Mdot_Concentrate
                If ConvertUnits Then UnitConversionFactor = Convert_from_lbm_s(Units, -1, -1, -1)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        index1 = PipeObj(PipeIndex).FluidIndex
                        If SystemData.ProjectFluid(index1).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            ' This is the solids share of the mass rate. For example, 100 lbm/s ×
                            ' 0.3 = 30 lbm/s.
                            TempArray(L) = UnitConversionFactor * PipeObj(PipeIndex).OutputFlowPipe * SystemData.ProjectFluid(index1).SolidMassFraction
                        End If
                    Else
                        TempArray(L) = UnitConversionFactor * mysinglevar
                    End If
                Next L

            ' For the same pipe and units, Mdot_Concentrate plus Mdot_Carrier equals MassFlowRate,
            ' because all three share one factor. For example, 30 + 70 = 100 lbm/s.
            Case SlurryOutputEnum.Mdot_Carrier
                If ConvertUnits Then UnitConversionFactor = Convert_from_lbm_s(Units, -1, -1, -1)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        index1 = PipeObj(PipeIndex).FluidIndex
                        If SystemData.ProjectFluid(index1).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            ' This is the carrier share of the mass rate. For example, 100 × (1 −
                            ' 0.3) = 70 lbm/s.
                            TempArray(L) = UnitConversionFactor * PipeObj(PipeIndex).OutputFlowPipe * (1 - SystemData.ProjectFluid(index1).SolidMassFraction)
                        End If
                    Else
                        TempArray(L) = UnitConversionFactor * mysinglevar
                    End If
                Next L

            ' There is no solids or status check, so a clear-fluid pipe also gets a volume flow.
            ' The sign of the mass flow carries through to the volume flow.
            Case SlurryOutputEnum.QrtSlurry
                If ConvertUnits Then UnitConversionFactor = Convert_From_CFS(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        ' Mass rate over density gives volume flow. For example, 100 / 62.4 ≈ 1.60
                        ' ft³/s.
                        TempArray(L) = UnitConversionFactor * PipeObj(PipeIndex).OutputFlowPipe / PipeObj(PipeIndex).rho
                    Else
                        TempArray(L) = UnitConversionFactor * mysinglevar
                    End If
                Next L

            ' The solids share of QrtSlurry, gated on solids being present. QrtSlurryC plus
            ' QrtClearLiq equals QrtSlurry for the same pipe: 0.32 + 1.28 = 1.60 ft³/s.
            Case SlurryOutputEnum.QrtSlurryC
                If ConvertUnits Then UnitConversionFactor = Convert_From_CFS(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        index1 = PipeObj(PipeIndex).FluidIndex
                        If SystemData.ProjectFluid(index1).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            ' This is the solids share of the volume flow. For example, 1.60 × 0.2
                            ' = 0.32 ft³/s.
                            TempArray(L) = UnitConversionFactor * PipeObj(PipeIndex).OutputFlowPipe / PipeObj(PipeIndex).rho * SystemData.ProjectFluid(index1).SolidVolFraction
                        End If
                    Else
                        TempArray(L) = UnitConversionFactor * mysinglevar
                    End If
                Next L

            ' The clear-liquid share uses one minus SolidVolFraction. It is still gated on solids,
            ' so a pure-fluid pipe shows invalid here even though QrtSlurry gives it a value.
            Case SlurryOutputEnum.QrtClearLiq
                If ConvertUnits Then UnitConversionFactor = Convert_From_CFS(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        index1 = PipeObj(PipeIndex).FluidIndex
                        If SystemData.ProjectFluid(index1).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            ' This is the clear-liquid share of the volume flow. For example, 1.60
                            ' × 0.8 = 1.28 ft³/s.
                            TempArray(L) = UnitConversionFactor * PipeObj(PipeIndex).OutputFlowPipe / PipeObj(PipeIndex).rho * (1 - SystemData.ProjectFluid(index1).SolidVolFraction)
                        End If
                    Else
                        TempArray(L) = UnitConversionFactor * mysinglevar
                    End If
                Next L

            Case SlurryOutputEnum.dPFL
                For L = StartIndex To EndIndex
                    ' No status check is made; every live row goes through HazenWilliamsEffective
                    ' with the pipe index, the Single QLiquid and the signed mass flow.
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        With PipeObj(PipeIndex)
                            ' QLiquid is held as Single and is R × flow² divided by HToP. It is
                            ' passed with the mass flow to HazenWilliamsEffective. No unit factor
                            ' applies in either branch.
                            Dim QLiquid As Single = (.OutputRPipe * .OutputFlowPipe ^ 2) / .HToP
                            ' Example: with R 0.0005, flow 100 and HToP 0.433, QLiquid is 5 /
                            ' 0.433 ≈ 11.55, rounded to Single before the call.
                            TempArray(L) = HazenWilliamsEffective(PipeIndex, QLiquid, .OutputFlowPipe)
                        End With
                    Else
                        'whatever was the mysinglevar, keep that no conversion.
                        TempArray(L) = mysinglevar
                    End If
                Next L

            ' The angle factor comes from Convert_From_DegreesAngle, so PipeAngle is scaled from
            ' degrees. No status check is made, so unsolved single-segment pipes still show their
            ' angle.
            Case SlurryOutputEnum.PipeAngle
                If ConvertUnits Then UnitConversionFactor = Convert_From_DegreesAngle(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        With PipeObj(PipeIndex)
                            ' Only single-segment pipes have one angle to show. Pipes with more
                            ' than one length segment show blank.
                            If .NumLengthSegments = 1 Then
                                TempArray(L) = UnitConversionFactor * .PipeAngle
                            Else
                                'cr1170 for now dont output multi phase with vert pipe angle, but allow output of multiple nodes. 
                                TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                            End If
                        End With
                    Else
                        ' The file branch scales every value by the angle factor, with no
                        ' threshold test.
                        TempArray(L) = UnitConversionFactor * mysinglevar
                    End If
                Next L

            ' SLROutput_Rew is shown as stored, since no factor is set. It is blank for an
            ' unsolved pipe, with no solids check.
            Case SlurryOutputEnum.NR
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_Rew
                        End If
                    Else
                        TempArray(L) = mysinglevar
                    End If
                Next L

            ' Convert_From_lbm scales the accumulated value as a mass in lbm, not as a rate. The
            ' test order is analysis type first, then TimeStep, then PipeIndex, so the first two
            ' override both the live and the file values.
            Case SlurryOutputEnum.SlurMassFlow
                If ConvertUnits Then UnitConversionFactor = Convert_From_lbm(Units)
                For L = StartIndex To EndIndex
                    ' The lookup still runs for rows that the next tests flag invalid or set to
                    ' zero. It is called once per row in every mode.
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    ' Accumulated solids mass has no meaning for a pure steady run, so every row
                    ' is flagged invalid there.
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                    ElseIf TimeStep = 0 Then   ' this is transient, at start, zero accumulated mass.
                        TempArray(L) = 0
                    ElseIf PipeIndex > 0 Then
                        ' A water-hammer run is not pure steady. Its TimeStep from the steady-like
                        ' rules is 0 only for an all-rows file read, which shows zeros. Otherwise
                        ' it is -1, which reaches this branch or the file branch.
                        TempArray(L) = PipeObj(PipeIndex).OutputSolidMassFlowAcc
                        ' The accumulated value is scaled only above the threshold, matching the
                        ' file branch on the next lines.
                        If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * mysinglevar Else TempArray(L) = mysinglevar
                    End If
                Next L

            ' The value is copied straight from the pipe or the file, so no flag from
            ' GetSpecialOutputFlags can appear in a live row of this case.
            Case SlurryOutputEnum.fm_f
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        ' There is no status or solids check, and no unit factor.
                        TempArray(L) = PipeObj(PipeIndex).SLROutput_fm
                    Else
                        TempArray(L) = mysinglevar
                    End If
                Next L

            ' SLROutput_fw is shown as stored. It is blank when unsolved, and there is no solids
            ' check or factor.
            Case SlurryOutputEnum.fw
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_fw
                        End If
                    Else
                        TempArray(L) = mysinglevar
                    End If
                Next L

            ' SLROutput_imif_SmSf is shown with no factor. It needs a solved pipe whose fluid has
            ' solids.
            Case SlurryOutputEnum.Sm_Sf
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_imif_SmSf
                        End If
                    Else
                        TempArray(L) = mysinglevar
                    End If
                Next L

            Case SlurryOutputEnum.Sm_Minus_Sf
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    ' Same gates as Sm_Sf: blank when unsolved, invalid without solids. The two
                    ' gradients are subtracted in stored units, with no factor.
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            ' This is the difference of the two gradients in stored units. For
                            ' example, 0.05 − 0.03 = 0.02.
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_im - PipeObj(PipeIndex).SLROutput_if
                        End If
                    Else
                        TempArray(L) = mysinglevar
                    End If
                Next L

            Case SlurryOutputEnum.SettleVel
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    ' There is no status check, so unsolved pipes are judged on their stored flow
                    ' and the model settings alone.
                    If PipeIndex > 0 Then
                        With PipeObj(PipeIndex)
                            If SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes = vis4CM Then
                                ' Velocity is mass flow over (solver-reduced area × rho). Math.Abs
                                ' drops the flow direction.
                                TempArray(L) = Math.Abs(.OutputFlowPipe) / (.Area(diaChangeEnum.diaSolverReduced) * .rho)
                                ' This gives a unitless ratio, so no unit factor is used. The ft/s
                                ' velocity is divided by 3.28084 feet per meter to get m/s before
                                ' comparing it with the settling velocity. For example, 10 ft/s is
                                ' 3.048 m/s, and against 1.5 m/s that gives a ratio of about 2.03.
                                ' Math.Abs makes reverse flow give the same ratio.
                                TempArray(L) = TempArray(L) / Get4CMMaxSettlingVelocity(PipeIndex, -1) / 3.28084
                            ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes = vis4CM Then
                                TempArray(L) = Math.Abs(.OutputFlowPipe) / (.Area(diaChangeEnum.diaSolverReduced) * .rho)
                                TempArray(L) = TempArray(L) / Get4CMMaxSettlingVelocity(PipeIndex, -1) / 3.28084
                            ElseIf SystemData.ProjectFluid(.FluidIndex).NumSolidsAdded >= 1 And .SLROutput_Vsm50 > 0 Then
                                ' For models other than vis4CM the ratio needs solids and a
                                ' positive SLROutput_Vsm50. That test also keeps the divisor above
                                ' zero. For example, 10 ft/s against 2.0 gives 3.048 / 2.0 ≈ 1.52.
                                TempArray(L) = Math.Abs(.OutputFlowPipe) / (.Area(diaChangeEnum.diaSolverReduced) * .rho)
                                TempArray(L) = TempArray(L) / .SLROutput_Vsm50 / 3.28084
                            Else
                                TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                            End If
                        End With
                    Else
                        ' File values are copied with no threshold test, matching the live ratio,
                        ' which never gets a factor.
                        TempArray(L) = mysinglevar
                    End If
                Next L

            Case SlurryOutputEnum.Settle_Concentration
                ' Convert_From_DecimalSEC gives the factor for this ratio. In the file branch
                ' every value is multiplied by it, with no threshold test.
                If ConvertUnits Then UnitConversionFactor = Convert_From_DecimalSEC(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        With PipeObj(PipeIndex)
                            ' Both divisors must be positive, and the fluid must hold at least one
                            ' solid; otherwise the row is invalid.
                            If SystemData.ProjectFluid(.FluidIndex).NumSolidsAdded >= 1 And .SLROutput_Ss > 0 And .SLROutput_Cvd > 0 Then
                                ' For example, im = 0.05, Ss = 2.65 and Cvd = 0.2 give 0.05 / 2.65
                                ' / 0.2 ≈ 0.094 before scaling.
                                TempArray(L) = UnitConversionFactor * .SLROutput_im / .SLROutput_Ss / .SLROutput_Cvd
                            Else
                                TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                            End If
                        End With
                    Else
                        TempArray(L) = UnitConversionFactor * mysinglevar
                    End If
                Next L


            Case SlurryOutputEnum.VelocityMin_man
                If ConvertUnits Then UnitConversionFactor = Convert_From_FPS(Units)
                ' No status test precedes the model gates here, so an unsolved pipe that passes
                ' them still gets a value from FindSlurryVelocityAtMinimum.
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        ' Taken together, the four model tests pass only when the relevant model
                        ' is Mehta2004 and SlurryCalcMethod is not 0.
                        If SystemData.SlurryCalcMethod = 0 AndAlso SystemData.VariableProperties = 0 _
                            AndAlso SystemData.ViscosityData.aes = Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.SlurryCalcMethod = 0 AndAlso SystemData.VariableProperties = 1 _
                            AndAlso PipeObj(PipeIndex).ViscosityData.aes = Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            ' FindSlurryVelocityAtMinimum is called once for each row that passes
                            ' every gate, with only the pipe index.
                            TempArray(L) = FindSlurryVelocityAtMinimum(PipeIndex)
                            ' A flag returned by FindSlurryVelocityAtMinimum stays unscaled.
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            Case SlurryOutputEnum.dPdL_Total
                If ConvertUnits Then UnitConversionFactor = Convert_From_FtPerFt(Units) ' stinkin units.
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    ' The first two model tests reject anything but Mehta2004. The two method-0
                    ' tests then reject Mehta2004 under method 0. So a live row passes only with
                    ' Mehta2004, a method other than 0, and solids.
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.SlurryCalcMethod = 0 AndAlso SystemData.VariableProperties = 0 _
                            AndAlso SystemData.ViscosityData.aes = Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.SlurryCalcMethod = 0 AndAlso SystemData.VariableProperties = 1 _
                            AndAlso PipeObj(PipeIndex).ViscosityData.aes = Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = FindSlurryVelocityAtMinimum(PipeIndex)
                            ' The value shown is SLROutput_ImMin, scaled by the ft/ft factor only
                            ' when it is above the threshold.
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_ImMin
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            Case SlurryOutputEnum.Ql_at_VelocityMin
                If ConvertUnits Then UnitConversionFactor = Convert_From_CFS(Units)
                ' Convert_From_CFS sets the factor, so velocity times reduced area is scaled from
                ' ft³/s. With method 0 and Mehta2004 the row is invalid. Every other model and
                ' method pair reaches the solids test.
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        ' Unlike VelocityMin_man, this case does not require Mehta2004. It only
                        ' excludes Mehta2004 under method 0.
                        If SystemData.SlurryCalcMethod = 0 AndAlso _
                            SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes = Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.SlurryCalcMethod = 0 AndAlso _
                            SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes = Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = FindSlurryVelocityAtMinimum(PipeIndex)
                            ' Velocity times solver-reduced area gives volume flow. For example, 2
                            ' ft/s × 0.5 ft² = 1 ft³/s. The threshold test runs on the velocity,
                            ' so a flag is never multiplied by area.
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L) * PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Zero flow is rejected after the method tests and before the solids test. The lbm/s
            ' factor scales velocity × rho × area. For example, 62.4 lbm/s with a factor of 1
            ' stays 62.4.
            Case SlurryOutputEnum.Mdot_at_VelocityMin
                If ConvertUnits Then UnitConversionFactor = Convert_from_lbm_s(Units, -1, -1, -1)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If SystemData.SlurryCalcMethod = 0 AndAlso _
                            SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes = Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.SlurryCalcMethod = 0 AndAlso _
                            SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes = Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = FindSlurryVelocityAtMinimum(PipeIndex)
                            ' Velocity × rho × area gives mass flow. For example, 2 × 62.4 × 0.5 =
                            ' 62.4 lbm/s.
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L) * PipeObj(PipeIndex).rho * PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            Case SlurryOutputEnum.VelocitySpecific
                If ConvertUnits Then UnitConversionFactor = Convert_From_FPS(Units)
                ' Unlike VelocityMin_man, this case has no Mehta2004 requirement. Only method 0
                ' with Mehta2004 is excluded, after the zero-flow test.
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        ' Zero flow is tested first here, before the method and model checks.
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.SlurryCalcMethod = 0 AndAlso SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes = Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.SlurryCalcMethod = 0 AndAlso SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes = Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            ' A flag returned by FindSlurryVelocityAtJmEqualsIw is left unscaled
                            ' on the next line.
                            TempArray(L) = FindSlurryVelocityAtJmEqualsIw(PipeIndex)
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L


            Case SlurryOutputEnum.jmDimensionless
                If ConvertUnits Then UnitConversionFactor = Convert_From_FtPerFt(Units)
                ' Live rows must pass status, a Mehta2004 model, a method other than Minimal, and
                ' solids, in that order.
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = FindSlurryVelocityAtJmEqualsIw(PipeIndex)
                            ' The value shown is SLROutput_JmStandard, scaled by the ft/ft factor
                            ' only when it is above the threshold.
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_JmStandard
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            Case SlurryOutputEnum.S_Settle_Concentration
                ' This value is a velocity times an area, so it uses the volume-flow converter.
                If ConvertUnits Then UnitConversionFactor = Convert_From_CFS(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    ' Beyond the combined method and zero-flow test, the model must be Mehta2004
                    ' and the fluid must hold solids. No status test is made.
                    If PipeIndex > 0 Then
                        ' Uses Or, so both sides are evaluated. The Minimal method and zero flow
                        ' each give invalid.
                        If SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal Or PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = FindSlurryVelocityAtJmEqualsIw(PipeIndex)
                            ' Same scaling as Ql_at_VelocityMin, but the velocity is the one where
                            ' jm equals iw.
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L) * PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Mass-flow counterpart of S_Settle_Concentration. It uses the same gates, with the
            ' lbm/s factor in place of the ft³/s one.
            Case SlurryOutputEnum.M_Settle_Concentration
                If ConvertUnits Then UnitConversionFactor = Convert_from_lbm_s(Units, -1, -1, -1)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal Or PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = FindSlurryVelocityAtJmEqualsIw(PipeIndex)
                            ' Same mass-flow scaling as Mdot_at_VelocityMin, with the jm = iw
                            ' velocity.
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L) * PipeObj(PipeIndex).rho * PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L


            ' The gate order is status (blank), then solids, then a Mehta2004 model. CalcSSLVs is
            ' then called once for each row that passes.
            Case SlurryOutputEnum.VelocityLimit
                ' CalcSSLVs is scaled as meters/sec.
                If ConvertUnits Then UnitConversionFactor = Convert_From_FPS(Units) * Convert_to_FPS("meters/sec")
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> Mehta2004 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            ' A flag returned by CalcSSLVs is left unscaled on the next line.
                            TempArray(L) = CalcSSLVs(PipeIndex)
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            Case SlurryOutputEnum.Qt_Limit
                ' No unit factor is set, because the result is a ratio of two velocities. The file
                ' branch copies values unchanged.
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        With PipeObj(PipeIndex)
                            If .SolutionStatus <> 0 Then
                                TempArray(L) = GetSpecialOutputFlags(BLANK_VALUE, False)
                            ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> Mehta2004 Then
                                TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                            ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> Mehta2004 Then
                                TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                            ElseIf SystemData.ProjectFluid(.FluidIndex).NumSolidsAdded >= 1 And .SLROutput_Vsm50 > 0 Then
                                ' PctTot only holds the CalcSSLVs result for this row; nothing
                                ' here treats it as a percentage.
                                PctTot = CalcSSLVs(PipeIndex)
                                ' The result must be above the TYPICAL_VALUE threshold and nonzero
                                ' before it is used as a divisor. Otherwise a flag or a zero would
                                ' flow into the ratio.
                                If PctTot > GetSpecialOutputFlags(TYPICAL_VALUE, True) And PctTot <> 0 Then
                                    TempArray(L) = Math.Abs(.OutputFlowPipe) / (.Area(diaChangeEnum.diaSolverReduced) * .rho)
                                    ' This is the same feet-per-meter step as the settling ratio.
                                    ' For example, 10 ft/s is 3.048 m/s, and against a limit of
                                    ' 2.0 the ratio is about 1.52. No unit factor is applied, so
                                    ' the ratio stays unitless.
                                    TempArray(L) = TempArray(L) / PctTot / 3.28084
                                Else
                                    TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                                End If
                            Else
                                TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                            End If
                        End With
                    Else
                        TempArray(L) = mysinglevar
                    End If
                Next L


            Case SlurryOutputEnum.PipeAngleBeta
                ' SLROutput_BetaAngle is scaled by about 180/π to turn radians into degrees before
                ' Convert_From_DegreesAngle applies. For example, 0.1 shows as about 5.73 degrees.
                ' With ConvertUnits False the factor stays 1, so the raw radian value is shown.
                If ConvertUnits Then UnitConversionFactor = Convert_From_DegreesAngle(Units) * 57.29577866666166
                ' Gate order: zero flow, then solids, then the ThorntonPipe3 model. There is no
                ' status test, so an unsolved pipe with flow can still show an angle.
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> ThorntonPipe3 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> ThorntonPipe3 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_BetaAngle
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Reads SLROutput_V1 under the ThorntonPipe3 gate and scales it from meters/sec. The
            ' zero-flow test comes first, so a stopped pipe is invalid whatever its model.
            Case SlurryOutputEnum.Velocity1MeterPerSecond
                If ConvertUnits Then UnitConversionFactor = Convert_From_FPS(Units) * Convert_to_FPS("meters/sec")
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> ThorntonPipe3 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> ThorntonPipe3 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_V1
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Same gate and meters/sec factor as Velocity1MeterPerSecond, reading SLROutput_V2
            ' instead.
            Case SlurryOutputEnum.Velocity2MeterPerSecond
                If ConvertUnits Then UnitConversionFactor = Convert_From_FPS(Units) * Convert_to_FPS("meters/sec")
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> ThorntonPipe3 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> ThorntonPipe3 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_V2
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' No factor is set in these four X_ cases, so the threshold step multiplies by 1 and
            ' values show as stored. The gate is zero flow, then solids, then a vis4CM model.
            Case SlurryOutputEnum.X_Fines
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_X_Fines
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        TempArray(L) = mysinglevar
                    End If
                Next L

            ' Same vis4CM gate and unscaled display as X_Fines, reading
            ' SLROutput_X_Pseudohomogenous.
            Case SlurryOutputEnum.X_PsuedoHomogenous
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_X_Pseudohomogenous
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        TempArray(L) = mysinglevar
                    End If
                Next L

            ' Same vis4CM gate as X_Fines, reading SLROutput_X_Heterogenous. The neutral-buoyancy
            ' heterogeneous velocity case tests this same field for a positive value.
            Case SlurryOutputEnum.X_Heterogenous
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_X_Heterogenous
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        TempArray(L) = mysinglevar
                    End If
                Next L

            ' Same vis4CM gate as X_Fines, reading SLROutput_X_FullyStratified. The
            ' neutral-buoyancy fully stratified velocity case requires this field to be positive.
            Case SlurryOutputEnum.X_FullyStrat
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_X_FullyStratified
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        TempArray(L) = mysinglevar
                    End If
                Next L

            Case SlurryOutputEnum.i_Fines
                ' i_ gradients use the same vis4CM gate as the X_ fractions and are scaled as
                ' ft/ft.
                If ConvertUnits Then UnitConversionFactor = Convert_From_FtPerFt(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_i_Fines
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Pseudo-homogeneous counterpart of i_Fines: the same vis4CM gate and ft/ft factor,
            ' with the field named SLROutput_i_PseudoHomogeneous.
            Case SlurryOutputEnum.i_PsuedoHomogenous
                If ConvertUnits Then UnitConversionFactor = Convert_From_FtPerFt(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_i_PseudoHomogeneous
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Heterogeneous counterpart of i_Fines, reading SLROutput_i_Heterogeneous with the
            ' same gate and factor.
            Case SlurryOutputEnum.i_Heterogenous
                If ConvertUnits Then UnitConversionFactor = Convert_From_FtPerFt(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_i_Heterogeneous
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Fully stratified counterpart of i_Fines, reading SLROutput_i_FullyStratified with
            ' the same gate and factor.
            Case SlurryOutputEnum.i_FullyStrat
                If ConvertUnits Then UnitConversionFactor = Convert_From_FtPerFt(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_i_FullyStratified
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' The j_ gradients mirror the i_ ones: the same zero-flow, solids and vis4CM gate,
            ' with the ft/ft factor applied above the threshold.
            Case SlurryOutputEnum.j_Fines
                If ConvertUnits Then UnitConversionFactor = Convert_From_FtPerFt(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_j_Fines
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Reads SLROutput_j_PseudoHomogeneous with the j_Fines gate and factor.
            Case SlurryOutputEnum.j_PsuedoHomogenous
                If ConvertUnits Then UnitConversionFactor = Convert_From_FtPerFt(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_j_PseudoHomogeneous
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Reads SLROutput_j_Heterogeneous with the j_Fines gate and factor.
            Case SlurryOutputEnum.j_Heterogenous
                If ConvertUnits Then UnitConversionFactor = Convert_From_FtPerFt(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_j_Heterogeneous
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Reads SLROutput_j_FullyStratified with the j_Fines gate and factor.
            Case SlurryOutputEnum.j_FullyStrat
                If ConvertUnits Then UnitConversionFactor = Convert_From_FtPerFt(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_j_FullyStratified
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            Case SlurryOutputEnum.dPsdL_Sf
                ' dPsdL values are scaled as pressure in psid, under the vis4CM gate.
                If ConvertUnits Then UnitConversionFactor = Convert_From_psid(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_dPm_Fines
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' The psid factor and vis4CM gate match dPsdL_Sf. The field read is
            ' SLROutput_dPm_PseudoHomogeneous, whose name differs from the case name.
            Case SlurryOutputEnum.dPsdL_PsuedoHomogenous
                If ConvertUnits Then UnitConversionFactor = Convert_From_psid(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_dPm_PseudoHomogeneous
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Reads SLROutput_dPm_Heterogeneous with the dPsdL_Sf gate and psid factor.
            Case SlurryOutputEnum.dPsdL_Heterogenous
                If ConvertUnits Then UnitConversionFactor = Convert_From_psid(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_dPm_Heterogeneous
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Reads SLROutput_dPm_FullyStratified with the dPsdL_Sf gate and psid factor.
            Case SlurryOutputEnum.dPsdL_FullyStrat
                If ConvertUnits Then UnitConversionFactor = Convert_From_psid(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_dPm_FullyStratified
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            Case SlurryOutputEnum.VelocityMin_Heterogeneous
                ' The minimum velocities are scaled as meters/sec.
                If ConvertUnits Then UnitConversionFactor = Convert_From_FPS(Units) * Convert_to_FPS("meters/sec")
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_V50_Heterogeneous
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Fully stratified counterpart of VelocityMin_Heterogeneous, reading
            ' SLROutput_V50_FullyStratified with the same vis4CM gate and meters/sec factor.
            Case SlurryOutputEnum.VelocityMin_FullyStratified
                If ConvertUnits Then UnitConversionFactor = Convert_From_FPS(Units) * Convert_to_FPS("meters/sec")
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_V50_FullyStratified
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' The gate matches the other vis4CM cases. The value is then built here, segment by
            ' segment, rather than read from a single stored field.
            Case SlurryOutputEnum.VelocityMin_HeterogeneousNeutralBuoyance
                If ConvertUnits Then UnitConversionFactor = Convert_From_FPS(Units) * Convert_to_FPS("meters/sec")
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            With PipeObj(PipeIndex)
                                Dim INode As Integer
                                ' If SLROutput_X_Heterogenous is zero or negative, the segment
                                ' loop is skipped and the row is flagged invalid.
                                If .SLROutput_X_Heterogenous > 0 Then
                                    For INode = 1 To PipeObj(PipeIndex).NumLengthSegments
                                        .GetPipeAngleValues(INode, LocalAngleRad, LocalX, LocalAngleDegrees)
                                        ' GetPipeAngleValues fills this slot in degrees despite
                                        ' the name, so it is turned into radians here. For
                                        ' example, 30 becomes 30 × 3.1415927 / 180 ≈ 0.5236.
                                        LocalAngleRad = LocalAngleRad * 3.1415927 / 180
                                        ' Each length segment is tried, and the row keeps the
                                        ' largest result. The root term depends on the Ss/Sf ratio
                                        ' and IDMeters. For example, with Ss/Sf = 2.65 and
                                        ' IDMeters = 0.5, (19.62 × 1.65 × 0.5)^0.5 ≈ 4.02. That is
                                        ' multiplied by GetSlurryDeltaD_4CM for the segment angle
                                        ' and added to SLROutput_Vsm_Heterogenous.
                                        TempArray(L) = Math.Max(.SLROutput_Vsm_Heterogenous + GetSlurryDeltaD_4CM(LocalAngleRad) * (19.62 * (.SLROutput_Ss / .SLROutput_Sf - 1) * .IDMeters) ^ 0.5, If(INode = 1, Double.MinValue, TempArray(L)))
                                    Next
                                Else
                                    ' Invalid is a flag, so the threshold step below leaves it
                                    ' unscaled.
                                    TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                                End If
                            End With
                            ' The unit factor is applied once, after the segment maximum, so all
                            ' segments are compared in stored units. The factor treats the result
                            ' as meters/sec.
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Same construction as the heterogeneous neutral-buoyancy case, but the per-segment
            ' maximum is built on SLROutput_Vsm_FullyStratified and needs a positive
            ' SLROutput_X_FullyStratified.
            Case SlurryOutputEnum.VelocityMin_FullyStratifiedNeutralBuoyance
                If ConvertUnits Then UnitConversionFactor = Convert_From_FPS(Units) * Convert_to_FPS("meters/sec")
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            With PipeObj(PipeIndex)
                                Dim INode As Integer
                                ' If SLROutput_X_FullyStratified is zero or negative, the segment
                                ' loop is skipped and the row is flagged invalid.
                                If .SLROutput_X_FullyStratified > 0 Then
                                    For INode = 1 To PipeObj(PipeIndex).NumLengthSegments
                                        .GetPipeAngleValues(INode, LocalAngleRad, LocalX, LocalAngleDegrees)
                                        ' Same degree-to-radian step as the heterogeneous case.
                                        ' For example, 45 × 3.1415927 / 180 ≈ 0.7854.
                                        LocalAngleRad = LocalAngleRad * 3.1415927 / 180
                                        ' This is the same per-segment maximum as the
                                        ' heterogeneous case, but built on
                                        ' SLROutput_Vsm_FullyStratified.
                                        TempArray(L) = Math.Max(.SLROutput_Vsm_FullyStratified + GetSlurryDeltaD_4CM(LocalAngleRad) * (19.62 * (.SLROutput_Ss / .SLROutput_Sf - 1) * .IDMeters) ^ 0.5, If(INode = 1, Double.MinValue, TempArray(L)))
                                    Next
                                Else
                                    ' Invalid is a flag, so the threshold step below leaves it
                                    ' unscaled.
                                    TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                                End If
                            End With
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            Case SlurryOutputEnum.d50_PseudoHomogeneous
                ' The d50 regime sizes are scaled as stored in meters, where d50 and Dia use mm.
                If ConvertUnits Then UnitConversionFactor = (Convert_From_Feet(Units) * Convert_To_Feet("meters"))
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_d_50PseudoHomogeneous
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Reads SLROutput_d_50Heterogenous under the vis4CM gate, scaled from meters like
            ' d50_PseudoHomogeneous.
            Case SlurryOutputEnum.d50_Heterogeneous
                If ConvertUnits Then UnitConversionFactor = (Convert_From_Feet(Units) * Convert_To_Feet("meters"))
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_d_50Heterogenous
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Reads SLROutput_d_50FullyStratified under the vis4CM gate, scaled from meters.
            Case SlurryOutputEnum.d50_FullyStratified
                If ConvertUnits Then UnitConversionFactor = (Convert_From_Feet(Units) * Convert_To_Feet("meters"))
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_d_50FullyStratified
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Reads SLROutput_d_FullyStratified with the same meters factor and gate as the d50
            ' regime sizes.
            Case SlurryOutputEnum.d_FullyStratified
                If ConvertUnits Then UnitConversionFactor = (Convert_From_Feet(Units) * Convert_To_Feet("meters"))
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> vis4CM Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_d_FullyStratified
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' C_CA and the cases after it, through He, accept only model code 10 in both model
            ' tests, after the zero-flow and solids tests. No factor is set for C_CA, so its value
            ' shows as stored.
            Case SlurryOutputEnum.C_CA
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_C_CA
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        TempArray(L) = mysinglevar
                    End If
                Next L

            ' Same code-10 gate as C_CA, reading SLROutput_C_CA95 with no factor.
            Case SlurryOutputEnum.C_CA95
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_C_CA95
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        TempArray(L) = mysinglevar
                    End If
                Next L

            Case SlurryOutputEnum.CvmLoop
                If ConvertUnits Then UnitConversionFactor = Convert_From_decimal(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            ' SLROutput_HomogeneousCv is scaled as a decimal fraction.
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_HomogeneousCv
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Heterogeneous counterpart of CvmLoop. It uses the same decimal factor and code-10
            ' gate, reading SLROutput_HeterogeneousCv.
            Case SlurryOutputEnum.CvmHeterogeneousNeutralBuoyance
                If ConvertUnits Then UnitConversionFactor = Convert_From_decimal(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_HeterogeneousCv
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            Case SlurryOutputEnum.Dens_Fluid_PseudoHomogeneous
                ' The homogeneous density is treated as stored in CP_DENSITY_UNITS.
                If ConvertUnits Then UnitConversionFactor = (Convert_From_lbm_ft3(Units) * Convert_To_lbm_ft3(CP_DENSITY_UNITS))
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_HomogeneousDensity
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            Case SlurryOutputEnum.Mu_Fluid_PseudoHomogeneous
                ' The homogeneous viscosity is treated as stored in Pa-sec.
                If ConvertUnits Then UnitConversionFactor = (Convert_From_lbm_p_sec_ft(Units) * Convert_To_lbm_p_sec_ft("Pa-sec"))
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_HomogeneousViscosity
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            Case SlurryOutputEnum.T2_Factor_PseudoHomogeneous
                ' There is no unit factor, so the friction value shows as stored.
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_HomogeneousFriction
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        TempArray(L) = mysinglevar
                    End If
                Next L

            ' Reads SLROutput_Homogeneousi under the code-10 gate, scaled by the ft/ft factor
            ' above the threshold.
            Case SlurryOutputEnum.iLoop
                If ConvertUnits Then UnitConversionFactor = Convert_From_FtPerFt(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_Homogeneousi
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            ' Reads SLROutput_Heterogeneousi with the same code-10 gate and ft/ft factor as iLoop.
            Case SlurryOutputEnum.iHeterogeneousNB
                If ConvertUnits Then UnitConversionFactor = Convert_From_FtPerFt(Units)
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_Heterogeneousi
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            Case SlurryOutputEnum.Dia
                ' SLROutput_d95 is scaled as stored in mm.
                If ConvertUnits Then UnitConversionFactor = (Convert_From_Feet(Units) * Convert_To_Feet("mm"))
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_d95
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        If mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            TempArray(L) = UnitConversionFactor * mysinglevar
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            Case SlurryOutputEnum.Tau
                ' No multiplier is set for this case. The pressure conversion is made per value
                ' through ConvertPressure, and only when ConvertUnits is True.
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_tau
                            ' ConvertPressure from CP_PRESSURE_UNITS replaces the unit factor for
                            ' this case. CSng narrows the value to Single before it is converted.
                            If ConvertUnits Then TempArray(L) = ConvertPressure(CSng(TempArray(L)), CP_PRESSURE_UNITS, Units, -1)
                        End If
                    Else
                        If ConvertUnits AndAlso mysinglevar > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then
                            ' In the file branch, ConvertPressure runs when ConvertUnits is set and
                            ' the value is above the threshold.
                            TempArray(L) = ConvertPressure(CSng(mysinglevar), CP_PRESSURE_UNITS, Units, -1)
                        Else
                            TempArray(L) = mysinglevar
                        End If
                    End If
                Next L

            Case SlurryOutputEnum.He
                For L = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, L, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutputFileRead, PipeIndex, mysinglevar)
                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 0 AndAlso SystemData.ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        ElseIf SystemData.VariableProperties = 1 AndAlso PipeObj(PipeIndex).ViscosityData.aes <> 10 Then
                            TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                        Else
                            ' The Hedstrom value has no unit factor.
                            TempArray(L) = PipeObj(PipeIndex).SLROutput_Hedstrom
                            If TempArray(L) > GetSpecialOutputFlags(TYPICAL_VALUE, True) Then TempArray(L) = UnitConversionFactor * TempArray(L)
                        End If
                    Else
                        ' File values are copied unchanged, since the case sets no factor.
                        TempArray(L) = mysinglevar
                    End If
                Next L


            Case Else    ' Set single values outside this sub.
                ' The lookup is not called in this branch, so every row in the range is flagged
                ' whatever the file or pipes hold.
                For L = StartIndex To EndIndex
                    ' Every row in the range is flagged invalid for output types not handled
                    ' above.
                    TempArray(L) = GetSpecialOutputFlags(INVALID_VALUE, False)
                Next L

        End Select

    End Sub
#End Region

End Module
