' Computes friction factors for power-law and Herschel-Bulkley fluids, and runs the pre-solve and
' transient checks on solids, pump and fluid data inside the Solver3 module. Both friction
' functions follow one pattern. They take the pipe density or fall back to the system density,
' read rheology parameters from the pipe or from system-wide data according to the
' variable-properties mode, and return 1 at zero flow instead of calling the Reynolds-number
' routines. ChkFluidSolids and ChempakError build user messages and show them through ShowMessage.
' CalcSSLVs and TransientPipeVsmWarningChecks read settling-velocity outputs already stored on
' each pipe, so those values must be filled before either is called.
Option Strict Off
Option Explicit On

Imports DevExpress.Utils.Extensions
Imports DevExpress.XtraExport.Helpers
Imports DevExpress.XtraPrinting.Preview

Imports System.Math
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports ImpulseCOMInterface

Partial Module Solver3

    ''' <summary>
    ''' Returns the power-law friction factor for one pipe at mass flow mdot. It uses the sign-free
    ''' flow magnitude, gets a Reynolds number from RePowerLaw, and passes that number with the flow
    ''' index n to fPowerLawCalc.
    ''' </summary>
    Friend Function fPowerLaw(ByRef PipeIndex As Integer, ByRef mdot As Double) As Single

        Dim n As Single
        Dim K As Single
        Dim Re As Single
        Dim rho As Single
        Dim Velocity As Single
        Dim Fcn As Single

        With PipeObj(PipeIndex)

            ' A positive pipe density wins. Otherwise the system density is multiplied by the
            ' factor that converts its stored units to lbm/ft3, so both sources end in the same
            ' units.
            If .rho > 0 Then
                rho = .rho
            Else
                rho = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
            End If

            ' Constant-properties mode reads K and n from the pipe's own viscosity data, and
            ' compute mode reads them from the system-wide data. Any other mode leaves both at
            ' zero.
            Select Case SystemData.VariableProperties
                Case VMVariablePropertiesEnum.SolveConstantProperties

                    K = .ViscosityData.KPowerLawSolver
                    n = .ViscosityData.nPowerLawSolver

                Case VMVariablePropertiesEnum.ComputeProperties

                    With SystemData.ViscosityData
                        K = .KPowerLawSolver
                        n = .nPowerLawSolver
                    End With

            End Select

            ' The mean velocity is mass flow over density times the reduced solver area. For
            ' example, 10 / (62.4 * 0.5) is about 0.32. Here it only decides between the zero-flow
            ' result and the Reynolds-number path.
            Velocity = Abs(mdot) / (rho * .Area(diaChangeEnum.diaSolverReduced))

            If Velocity > 0 Then
                ' Abs(mdot) is an expression, so RePowerLaw receives a temporary value and cannot
                ' change the caller's mdot, even through a ByRef parameter.
                Re = RePowerLaw(PipeIndex, Abs(mdot), False)
                Fcn = fPowerLawCalc(Re, n)

            Else
                ' Zero flow, or any mdot that gives a non-positive velocity, returns a fixed
                ' factor of 1 and skips the Reynolds-number and friction routines.
                Fcn = 1

            End If

        End With

        Return Fcn

    End Function

    ''' <summary>
    ''' Returns the Herschel-Bulkley friction factor for one pipe. It finds density and the n and Sy
    ''' parameters the same way fPowerLaw does, then combines a Reynolds number, the Hedstrom number
    ''' and a critical Reynolds number in fHerschelBulkleyCalc.
    ''' </summary>
    Friend Function fHerschelBulkley(ByRef PipeIndex As Integer, ByRef mdot As Double) As Single

        Dim K As Single
        Dim n As Single
        Dim Sy As Single
        Dim Hedstrom As Double
        Dim RCHB As Single
        Dim Re1 As Double
        Dim Fcn As Single
        Dim rho As Single
        Dim Velocity As Single ' Actual norm velocity from Q/A-Actual (meters/sec)

        With PipeObj(PipeIndex)

            If .rho > 0 Then
                rho = .rho
            Else
                rho = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
            End If

            Select Case SystemData.VariableProperties
                Case VMVariablePropertiesEnum.SolveConstantProperties

                    n = .ViscosityData.nHerschelBulkleySolver
                    Sy = .ViscosityData.SyHerschelBulkleySolver

                Case VMVariablePropertiesEnum.ComputeProperties

                    With SystemData.ViscosityData
                        n = .nHerschelBulkleySolver
                        Sy = .SyHerschelBulkleySolver
                    End With

            End Select

            ' Unlike in fPowerLaw, the velocity is used twice: it gates the zero-flow case and it
            ' is passed to fHerschelBulkleyCalc together with density and Sy.
            Velocity = Abs(mdot) / (rho * .Area(diaChangeEnum.diaSolverReduced))

            If Velocity > 0 Then

                ' The True argument selects the Herschel-Bulkley variant of RePowerLaw. The
                ' Hedstrom number is computed before the critical Reynolds number because
                ' ReCriticalHerschelBulkley takes it as input.
                Re1 = RePowerLaw(PipeIndex, Abs(mdot), True)
                Hedstrom = HedstromNumberHB(PipeIndex)
                RCHB = ReCriticalHerschelBulkley(PipeIndex, Hedstrom)

                Fcn = fHerschelBulkleyCalc(Re1, n, Hedstrom, RCHB, rho, Velocity, Sy)

            Else
                Fcn = 1

            End If

        End With

        Return Fcn

    End Function

    ''' <summary>
    ''' Turns a property-range error flag into a message in ErrorString, and shows it unless Display
    ''' is False. ErrorString is ByRef, so the caller gets the text back either way. For flags
    ''' outside the four range cases, ErrorString keeps whatever the caller passed in, and that is
    ''' what gets shown.
    ''' </summary>
    Friend Sub ChempakError(ByRef ErrorFlag As Integer, Optional ByRef ErrorString As String = "", Optional ByRef Display As Boolean = True, Optional ByVal UserUnits As String = "")

        Dim Units As String
        Dim Value As Single
        Dim SIUnits As String

        Select Case ErrorFlag
            Case chemErrorEnum.LowTemp
                ' Units supplied by the caller take precedence. Otherwise preferred-units slot 7
                ' is used for temperature and slot 6 for pressure.
                If UserUnits <> "" Then
                    Units = UserUnits
                Else
                    Units = ParameterData.PreferredUnits(7)
                End If
                SIUnits = "Deg. R"
                ' The range limits are held in degrees Rankine or psia, and they are converted
                ' into the display units before being formatted into the message.
                Value = ConvertTemperature(CP_LowTemp, SIUnits, Units)
                ErrorString = "Temperature is below lower range of " & CommonStrings.ToSTR(Value) & " " & Units

            Case chemErrorEnum.HighTemp
                If UserUnits <> "" Then
                    Units = UserUnits
                Else
                    Units = ParameterData.PreferredUnits(7)
                End If
                SIUnits = "Deg. R"
                Value = ConvertTemperature(CP_HighTemp, SIUnits, Units)
                ErrorString = "Temperature is above upper range of " & CommonStrings.ToSTR(Value) & " " & Units

            Case chemErrorEnum.LowPressure
                If UserUnits <> "" Then
                    Units = UserUnits
                Else
                    Units = ParameterData.PreferredUnits(6)
                End If
                SIUnits = "psia"
                Value = ConvertPressure(CP_LowPressure, SIUnits, Units)
                ErrorString = "Pressure is below lower range of " & CommonStrings.ToSTR(Value) & " " & Units

            Case chemErrorEnum.HighPressure
                If UserUnits <> "" Then
                    Units = UserUnits
                Else
                    Units = ParameterData.PreferredUnits(6)
                End If
                SIUnits = "psia"
                Value = ConvertPressure(CP_HighPressure, SIUnits, Units)
                ErrorString = "Pressure is above upper range of " & CommonStrings.ToSTR(Value) & " " & Units

        End Select

        ' With Display set to False, callers can collect the text silently, for example to log it
        ' or to combine it with other messages.
        If Display Then
            ShowMessage(ErrorString, , MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' Resets the transient event-message count and the three lists together. The lists are cleared
    ''' as a set so that entries at the same position in each list keep matching.
    ''' </summary>
    Friend Sub ClearTransientMessagesByTime()

        NumEventMessagesAllJcts = 0
        EventMessagesByTimeList.Clear()
        EventJctNumberByTimeList.Clear()
        EventMessagesActualTimeList.Clear()

    End Sub

    Friend Function CheckHeatTransferData() As Boolean

        Dim ModelIndex As Integer
        Dim Heading As String
        Dim ReturnValue As Boolean
        Dim GeneralInfo As New General_Info_Form
        Dim j As Integer

        ReturnValue = True
        j = 0

        Return ReturnValue

    End Function

    ''' <summary>
    ''' Builds a comma-separated list of the pipe numbers connected to a junction, with a minus sign
    ''' where PipeIndexSigned is negative. For pipes 3 and -7 it returns "3, -7". LengthColumnText
    ''' is ByRef and is only ever raised, never lowered, so across several calls it ends up holding
    ''' the widest entry, here at least 2.
    ''' </summary>
    Friend Function ConnectPipeText(ByRef JctIndex As Integer, ByRef LengthColumnText As Integer) As String

        Dim i As Integer
        Dim temp As String
        Dim temp2 As String

        temp = ""
        With JctObj(JctIndex)

            For i = 1 To .NumberOfPipes
                ' The sign of PipeIndexSigned marks the pipe's orientation at the junction.
                ' PipeIndex gives the unsigned index used to look up the pipe number.
                If .PipeIndexSigned(i) > 0 Then
                    temp2 = ToSTR(PipeObj(.PipeIndex(i)).Number)
                ElseIf .PipeIndexSigned(i) < 0 Then
                    temp2 = ToSTR(-PipeObj(.PipeIndex(i)).Number)
                End If

                If temp2.Length > LengthColumnText Then LengthColumnText = temp2.Length

                ' The separator goes before every entry except the first, so the list has no
                ' leading or trailing comma.
                If i > 1 Then temp = temp & ", "
                temp = temp & temp2

            Next

        End With

        Return temp.Trim

    End Function

    ''' <summary>
    ''' Returns the index of the project fluid that uses a Chempak solver type, or 0 when none does.
    ''' </summary>
    Friend Function ChempakFluidIndex() As Integer

        Dim Fluid As Integer
        Dim i As Integer

        Fluid = 0

        ' For VariableProperties values up to 2, only project fluid 1 is examined. Larger values
        ' scan all project fluids and take the first match, so when several fluids qualify, the
        ' lowest index is returned.
        If SystemData.VariableProperties <= 2 Then

            If SystemData.ProjectFluid(1).FluidType = ProjectFluidType.LowSolver_Chempak Or _
                SystemData.ProjectFluid(1).FluidType = ProjectFluidType.HighSolver_Chempak Then
                Fluid = 1
            End If

        Else

            For i = 1 To SystemData.NumberOfProjectFluids
                If SystemData.ProjectFluid(i).FluidType = ProjectFluidType.LowSolver_Chempak Or _
                    SystemData.ProjectFluid(i).FluidType = ProjectFluidType.HighSolver_Chempak Then
                    Fluid = i
                    Exit For
                End If
            Next

        End If

        Return Fluid

    End Function

    ''' <summary>
    ''' Appends a line to the solution-progress message list and keeps the newest line visible.
    ''' </summary>
    Friend Sub AddMessageToIterateForm(ByRef NewMessage As String)

        Try

            With FORMSolutionProgress.LST_Message
                .Items.Add(NewMessage)
                ' Setting TopIndex to the last item scrolls the list so the new message is at the
                ' bottom of the view.
                .TopIndex = .Items.Count - 1
            End With

            ' DoEvents processes pending window messages so the list repaints during a long solve.
            ' This can also run user input handlers at this point. Any exception from the form is
            ' swallowed, so a display failure never reaches the solver.
            Application.DoEvents()

        Catch ex As Exception
            ' Ignore exceptions here
        End Try

    End Sub

    Friend Sub ChkPumpViscosityCorrections()

    End Sub

    Friend Sub CheckTimingParameters()

    End Sub

    ''' <summary>
    ''' Validates the solids data needed by the slurry viscosity models and the pump derating
    ''' methods, and shows a message for each problem found. It returns True only when every
    ''' applicable check passes. The result is set through the function name, so checks continue
    ''' after a failure and several messages can appear in one call.
    ''' </summary>
    Friend Function ChkFluidSolids() As Boolean

        ' In EXE mode, any run-time error in this function moves on to the next statement instead
        ' of throwing.
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim ErrorFlag As Integer
        Dim JP As Integer
        Dim JctIndex As Integer
        Dim Fi As Integer
        Dim PipeIndex As Integer
        Dim TempString As String
        Dim FlIndex As Integer
        Dim ErrorMessage As String
        Dim FluidDataReduced As Fluid
        Dim FluidDataOriginal As Fluid
        Dim FluidDataSimplified As Fluid
        Dim fluidData As Fluid
        Dim ObjRef As Object

        ' Starts as True. Each failing check below sets it to False, and nothing sets it back.
        ChkFluidSolids = True

        ' Check for the Thomas Chien equation used with solids and if solids are specified.

        If SystemData.VariableProperties = VMVariablePropertiesEnum.ComputeProperties Then

            ' This branch applies in compute-properties mode, where the system-wide viscosity
            ' model applies to project fluid 1.
            If SystemData.ViscosityData.aes = GlobalDeclarations.viscModelConsts.viscThomasChienKlinzingVanden Then

                ErrorFlag = ndxNoError

                ' Each slurry calculation method needs a different set of solids fields. The
                ' ElseIf chains stop at the first missing item, so only one reason is reported per
                ' pass.
                Select Case SystemData.SlurryCalcMethod

                    Case GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal
                        ' The minimal method needs solids present, a positive mass fraction, a
                        ' solid object and a positive Mu_s.
                        With SystemData.ProjectFluid(1)
                            If .NumSolidsAdded = 0 Then
                                ErrorFlag = ndxSolidsNotSpecified
                            ElseIf .SolidMassFraction <= 0 Then
                                ErrorFlag = ndxSolidsFractionIsZero
                            ElseIf .FluidSolid Is Nothing Then
                                ErrorFlag = ndxFluidSolidIsNothing
                            ElseIf .Mu_s <= 0 Then
                                ErrorFlag = ndxMu_sIsZero
                            End If
                        End With

                    ' The simplified method replaces the Mu_s requirement with a positive d50.
                    Case GlobalDeclarations.slurrycalcEnum.slurrycalcSimplified
                        With SystemData.ProjectFluid(1)
                            If .NumSolidsAdded = 0 Then
                                ErrorFlag = ndxSolidsNotSpecified
                            ElseIf .SolidMassFraction <= 0 Then
                                ErrorFlag = ndxSolidsFractionIsZero
                            ElseIf .FluidSolid Is Nothing Then
                                ErrorFlag = ndxFluidSolidIsNothing
                            ElseIf .FluidSolid.d50 <= 0 Then
                                ErrorFlag = ndxD50IsZero
                            End If
                        End With

                    ' The detailed method adds d85 and VoVs to the simplified checks. In this
                    ' branch, d85 is required only when MExponent is below -0.5.
                    Case GlobalDeclarations.slurrycalcEnum.slurrycalcDetailed
                        With SystemData.ProjectFluid(1)
                            If .NumSolidsAdded = 0 Then
                                ErrorFlag = ndxSolidsNotSpecified
                            ElseIf .SolidMassFraction <= 0 Then
                                ErrorFlag = ndxSolidsFractionIsZero
                            ElseIf .FluidSolid Is Nothing Then
                                ErrorFlag = ndxFluidSolidIsNothing
                            ElseIf .FluidSolid.d50 <= 0 Then
                                ErrorFlag = ndxD50IsZero
                            ElseIf (.FluidSolid.d85 <= 0) And (.FluidSolid.MExponent < -0.5) Then
                                ErrorFlag = ndxD85IsZero
                            ElseIf (.FluidSolid.VoVs = 0) Then
                                ErrorFlag = ndxVoVsIsZero
                            End If
                        End With

                End Select

                ' Any positive flag from the chain above produces one message.
                ' ndxFluidSolidIsNothing has no case of its own, so it falls to the generic "Solid
                ' property error" text.
                If ErrorFlag > 0 Then

                    ErrorMessage = "The model is using the Wilson, Addie, Clift slurry method but there is inadequate information for the solids."

                    Select Case ErrorFlag
                        Case ndxSolidsNotSpecified, ndxSolidsFractionIsZero
                            ErrorMessage = ErrorMessage & vbCrLf & vbCrLf & "No solids were added to the fluid or the mass fraction is zero."
                        Case ndxD50IsZero
                            ErrorMessage = ErrorMessage & vbCrLf & vbCrLf & "The value for d50 is zero."
                        Case ndxD85IsZero
                            ErrorMessage = ErrorMessage & vbCrLf & vbCrLf & "The value for d85 is zero."
                        Case ndxVoVsIsZero
                            ErrorMessage = ErrorMessage & vbCrLf & vbCrLf & "The value for the Shape Factor or Vo/Vs is zero."
                        Case ndxMu_sIsZero
                            ErrorMessage = ErrorMessage & vbCrLf & vbCrLf & "The value for the Sliding Friction Coefficient is zero."
                        Case Else
                            ErrorMessage = ErrorMessage & vbCrLf & vbCrLf & "Solid property error."
                    End Select

                    ErrorMessage &= vbCrLf & vbCrLf & "Please change the Viscocity Model on the Slurry Definition section in the Analysis Setup window."
                    ' FORMSolutionProgress is passed as the owner here, whereas the per-pipe
                    ' branch passes Nothing.
                    ShowMessage(ErrorMessage, , MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, FORMSolutionProgress)
                    ChkFluidSolids = False

                End If

                ' Check de/ds must be >= 0

                If (SystemData.ProjectFluid(1).DensitySolids <= SystemData.ProjectFluid(1).DensityPureFluid) And (SystemData.ProjectFluid(1).NumSolidsAdded > 0) Then

                    ' This density test runs even when the solids check above has already failed,
                    ' so the user may see a second message. It applies only when solids have been
                    ' added.
                    ErrorFlag = ndxDensitySolidsLessPureFluid

                    ErrorMessage = "The density of the solids is less than the pure fluid density." &
                        " Please check the solid and fluid specifications in the Analysis Setup window."

                    ShowMessage(ErrorMessage, , MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, FORMSolutionProgress)

                    ChkFluidSolids = False

                End If

                ' Add check for bulk modulus is > 0 for cases 1, 2, and 3

                If (SystemData.ProjectFluid(1).NumSolidsAdded > 0) AndAlso (SystemData.ProjectFluid(1).FluidSolid IsNot Nothing) Then
                    ' The AndAlso guard means FluidSolid is dereferenced only when it exists. The
                    ' test passes as long as the bulk modulus units are recognized by UnitsExist.
                    If (Not (UnitsExist(SystemData.ProjectFluid(1).FluidSolid.BulkModulusUnits))) Then

                        ErrorFlag = ndxBulkModulusNotSpecified

                        ErrorMessage = "The bulk modulus of the solids has not been defined." &
                            " Please check the solid and fluid specifications in the Analysis Setup window."

                        ShowMessage(ErrorMessage, , MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, FORMSolutionProgress)

                        ChkFluidSolids = False

                    End If
                End If

            ElseIf SystemData.ViscosityData.aes = GlobalDeclarations.viscModelConsts.viscMOsheninKashani Then
                ' No data is checked for this model, so ChkFluidSolids keeps its current value for
                ' this branch.
                ErrorFlag = ndxNoError

                ' We don't need to verify data if the Metzner-Otto hotok method is used as it is only used with solids.
                ' It acts the same as a Newtonian fluid when there are no solids.

            End If

        Else

            ' The per-pipe branch runs only when EnableJalbeliaFeatures is set. It checks each
            ' pipe whose own viscosity model is Thomas-Chien, against the project fluid assigned
            ' to that pipe.
            If EnableJalbeliaFeatures Then

                For PipeIndex = 1 To MaxPipeIndex
                    If PipeObj(PipeIndex).ViscosityData.aes = GlobalDeclarations.viscModelConsts.viscThomasChienKlinzingVanden Then

                        ErrorFlag = ndxNoError

                        Select Case SystemData.SlurryCalcMethod

                            Case GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal
                                ' The slurry method is still taken from the system, but the solids
                                ' data comes from the pipe's project fluid, so different pipes can
                                ' fail for different reasons.
                                With SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex)

                                    If .NumSolidsAdded = 0 Then
                                        ErrorFlag = ndxSolidsNotSpecified
                                    ElseIf .SolidMassFraction <= 0 Then
                                        ErrorFlag = ndxSolidsFractionIsZero
                                    ElseIf .FluidSolid Is Nothing Then
                                        ErrorFlag = ndxFluidSolidIsNothing
                                    ElseIf .Mu_s <= 0 Then
                                        ErrorFlag = ndxMu_sIsZero
                                    End If
                                End With

                            Case GlobalDeclarations.slurrycalcEnum.slurrycalcSimplified
                                With SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex)

                                    If .NumSolidsAdded = 0 Then
                                        ErrorFlag = ndxSolidsNotSpecified
                                    ElseIf .SolidMassFraction <= 0 Then
                                        ErrorFlag = ndxSolidsFractionIsZero
                                    ElseIf .FluidSolid Is Nothing Then
                                        ErrorFlag = ndxFluidSolidIsNothing
                                    ElseIf .FluidSolid.d50 <= 0 Then
                                        ErrorFlag = ndxD50IsZero
                                    End If
                                End With

                            Case GlobalDeclarations.slurrycalcEnum.slurrycalcDetailed
                                With SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex)

                                    If .NumSolidsAdded = 0 Then
                                        ErrorFlag = ndxSolidsNotSpecified
                                    ElseIf .SolidMassFraction <= 0 Then
                                        ErrorFlag = ndxSolidsFractionIsZero
                                    ElseIf .FluidSolid Is Nothing Then
                                        ErrorFlag = ndxFluidSolidIsNothing
                                    ElseIf .FluidSolid.d50 <= 0 Then
                                        ErrorFlag = ndxD50IsZero
                                    ' Here d85 must be positive in every case, with no MExponent
                                    ' condition.
                                    ElseIf .FluidSolid.d85 <= 0 Then
                                        ErrorFlag = ndxD85IsZero
                                    ElseIf .FluidSolid.VoVs = 0 Then
                                        ErrorFlag = ndxVoVsIsZero
                                    End If
                                End With

                        End Select

                        If ErrorFlag > 0 Then

                            ErrorMessage = "The model is using the Wilson, Addie, Clift slurry method but there is inadequate information for the solids."

                            Select Case ErrorFlag
                                Case ndxSolidsNotSpecified, ndxSolidsFractionIsZero
                                    ErrorMessage = ErrorMessage & vbCrLf & vbCrLf & "No solids were added to the fluid or the mass fraction is zero."
                                Case ndxD50IsZero
                                    ErrorMessage = ErrorMessage & vbCrLf & vbCrLf & "The value for d50 is zero."
                                Case ndxD85IsZero
                                    ErrorMessage = ErrorMessage & vbCrLf & vbCrLf & "The value for d85 is zero."
                                Case ndxVoVsIsZero
                                    ErrorMessage = ErrorMessage & vbCrLf & vbCrLf & "The value for the Shape Factor or Vo/Vs is zero."
                                Case ndxMu_sIsZero
                                    ErrorMessage = ErrorMessage & vbCrLf & vbCrLf & "The value for the Sliding Friction Coefficient is zero."
                                Case Else
                                    ErrorMessage = ErrorMessage & vbCrLf & vbCrLf & "Solid property error."
                            End Select

                            ' Fluid 1 is edited in Analysis Setup, and other fluids are edited per
                            ' pipe, so the message points to the matching window and names the
                            ' pipe.
                            If PipeObj(PipeIndex).FluidIndex = 1 Then
                                ErrorMessage = ErrorMessage & vbCrLf & vbCrLf & "Please change the Viscocity Model on the Viscocity section in the Analysis Setup window."
                            Else
                                ErrorMessage = ErrorMessage & vbCrLf & vbCrLf & "Please change the Viscocity Model on the Fluid Properties tab in the Pipe Properties window for pipe " &
                                    PipeObj(PipeIndex).NumberAndName(True, 1, True) & "."
                            End If

                            ShowMessage(ErrorMessage, , MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, Nothing)
                            ChkFluidSolids = False

                            ' Exit For stops at the first failing pipe, so at most one solids
                            ' message appears from this loop.
                            Exit For
                        End If

                        ' Check de/ds must be >= 0

                        If (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded > 0) _
                            AndAlso (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).DensitySolids <= SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).DensityPureFluid) Then

                            ErrorFlag = ndxDensitySolidsLessPureFluid

                            ErrorMessage = "The density of the solids is less than the pure fluid density."
                            If PipeObj(PipeIndex).FluidIndex = 1 Then
                                ErrorMessage &= " Please check the solid and fluid specifications in the Analysis Setup window."
                            Else
                                ErrorMessage &= " Please check the solid and fluid specifications for pipe " & PipeObj(PipeIndex).NumberAndName(True, 1, True) & "."
                            End If

                            ShowMessage(ErrorMessage, , MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, Nothing)
                            ChkFluidSolids = False

                            Exit For
                        End If

                    End If

                Next PipeIndex

            End If

        End If

        ' Pump checks apply only in settling-slurry mode, and they run whichever viscosity branch
        ' ran above. Failing pumps are gathered into one message instead of one message each.
        If IsSettlingSlurryMode Then

            Dim CountPumps As Integer
            CountPumps = 0

            Dim ErrorNames As String
            ErrorNames = ""

            Dim WarmanFailed As Boolean
            WarmanFailed = False

            ' JctPump is indexed by pump number, and it maps each pump to its junction index in
            ' JctObj.
            For JP = 1 To NumberOfComponentTypes(ComponentTypeIndexEnum.iJPump)

                ' Find the index of this pump junction.

                JctIndex = JctPump(JP).JctIndex
                With JctObj(JctIndex)

                    ' Only pumps with MaxEfficiencyType -1 or SlurryDerateMethod 1 or 2 need
                    ' solids data, so all other pumps are skipped.
                    If .JPump.MaxEfficiencyType = -1 Or .JPump.SlurryDerateMethod = 2 Or .JPump.SlurryDerateMethod = 1 Then
                        ' Use the pump flag for the pump in the main pipe to find the fluid model.

                        If SystemData.VariableProperties = VMVariablePropertiesEnum.SolveConstantProperties Then
                            ' In constant-properties mode, the fluid comes from the pump's first
                            ' connected pipe. A FluidIndex of 0 is logged and then replaced by
                            ' fluid 1, so that ProjectFluid is never indexed with 0.
                            PipeIndex = .PipeIndex(1)
                            FlIndex = PipeObj(PipeIndex).FluidIndex

                            If FlIndex = 0 Then
                                WriteLog()
                                FlIndex = 1
                            End If
                        Else
                            FlIndex = 1
                        End If

                        ErrorFlag = ndxNoError

                        ' The inner With covers only this block. After End With, the .JPump
                        ' references point back to the pump junction.
                        With SystemData.ProjectFluid(FlIndex)

                            If .NumSolidsAdded = 0 Then
                                ErrorFlag = ndxSolidsNotSpecified
                            ElseIf .SolidMassFraction <= 0 Then
                                ErrorFlag = ndxSolidsFractionIsZero
                            ElseIf .FluidSolid Is Nothing Then
                                ErrorFlag = ndxFluidSolidIsNothing
                            ElseIf .FluidSolid.d50 <= 0 Then
                                ErrorFlag = ndxD50IsZero
                            End If
                        End With

                        ' A missing d50 gets its own text. Every other failure, including a
                        ' missing solid object, is listed as "No solids in fluid".
                        If ErrorFlag > 0 Then

                            CountPumps = CountPumps + 1
                            ' One failing pump with MaxEfficiencyType -1 is enough to switch the
                            ' whole message to the Warman wording. For example, two failing pumps
                            ' where only one uses Warman are both listed under that heading.
                            If .JPump.MaxEfficiencyType = -1 Then WarmanFailed = True
                            ErrorNames = ErrorNames & vbCrLf
                            If ErrorFlag = ndxD50IsZero Then
                                ErrorNames = ErrorNames & JctObj(JctIndex).NumberAndName(True, 1, True) & " -- No d50 particle size"
                            Else
                                ErrorNames = ErrorNames & JctObj(JctIndex).NumberAndName(True, 1, True) & " -- No solids in fluid"
                            End If

                        End If

                    End If

                End With

            Next JP

            ' The header, the advice line and then the accumulated list of pumps, each already
            ' starting on a new line, make up the single message.
            If CountPumps > 0 Then

                If WarmanFailed Then
                    ErrorMessage = "The following pump(s) are using the Warman pump derating method but there is inadequate information for the solids."
                    ErrorMessage &= vbCrLf & "Please change the Viscocity Correction option on the Optional tab of the Pump Properties window."
                Else
                    ErrorMessage = "The following pump(s) are using pump de-rating but there is inadequate information for the solids."
                    ErrorMessage &= vbCrLf & "Please change the De-Rating Method option on the Slurry De-Rating tab of the Pump Properties window or update the solids information in Analysis Setup."
                End If

                ErrorMessage &= vbCrLf & ErrorNames

                ShowMessage(ErrorMessage, , MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                ChkFluidSolids = False

            End If

        End If

    End Function

    ''' <summary>
    ''' Clears the closed-by text on every junction except PipeAngle junctions, and on every pipe,
    ''' so that earlier results cannot survive into the next solve.
    ''' </summary>
    Friend Function ClearClosedByFlags()

        ' The ClosedBy flag is checked within the routine and this flag is set
        ' If the junction is Never Open but the pipes are. Therefore it must be
        ' cleared before solving.

        Dim JunctionIndex As Integer
        Dim PipeIndex As Integer

        For JunctionIndex = 1 To MaxJctIndex
            With JctObj(JunctionIndex)
                ' PipeAngle junctions keep their JctClosedBy value.
                If .JctType <> JunctionKindEnum.PipeAngle Then
                    .JctClosedBy = ""
                End If
            End With
        Next JunctionIndex

        For PipeIndex = 1 To MaxPipeIndex
            With PipeObj(PipeIndex)
                .PipeClosedBy = ""
            End With
        Next PipeIndex

    End Function

    Friend Function GetPipeLinkCSGText(ByRef LocalOptFlag As optlevelEnum, ByRef LocalLinkData As Integer, ByRef PipeIndex As Integer) As String

    End Function

    ''' <summary>
    ''' Returns a concentration-corrected settling velocity for one pipe. When no velocity is
    ''' available, it returns the special output value for the NoLimitVDepStyl flag.
    ''' </summary>
    Friend Function CalcSSLVs(ByVal PipeIndex As Integer) As Single

        If EXE_Mode Then
            On Error Resume Next
        End If

        ' Calculate the solids settling velocity for the Thomas and
        ' and Wilson, Addie, Clift models.

        Dim Cb As Double
        Dim fCT As Double
        Dim CoefA As Double
        Dim ExpB As Double
        Dim VsBar As Double
        Dim Flag As Integer
        Dim NoOverwrite As Boolean

        ' The minimal slurry method always returns the special flag value. The other methods
        ' return it only when SLROutput_Vsm50 is not positive.
        If SystemData.SlurryCalcMethod = GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal Then
            Flag = SOLVErrEnum.NoLimitVDepStyl
            NoOverwrite = False
            VsBar = GetSpecialOutputFlags(Flag, NoOverwrite)
        Else
            If PipeObj(PipeIndex).SLROutput_Vsm50 <= 0 Then
                ' No valid value.
                Flag = SOLVErrEnum.NoLimitVDepStyl
                NoOverwrite = False
                VsBar = GetSpecialOutputFlags(Flag, NoOverwrite)

            Else
                ' SLROutput_Vsm50 is the settling velocity for d50.

                With SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex)
                    ' Cb is the solids volume fraction scaled by a bed value. A non-positive BedCb
                    ' falls back to a divisor of 0.6, so a volume fraction of 0.3 gives Cb = 0.5.
                    ' Otherwise BedCb is converted to a decimal through its units first.
                    If .BedCb <= 0 Then
                        Cb = .SolidVolFraction / 0.6
                    Else
                        Cb = .SolidVolFraction / (.BedCb * Convert_To_Decimal(.BedCbUnits))
                    End If

                End With

                With PipeObj(PipeIndex)
                    ' fCT is the correction factor for turbulent settling.
                    CoefA = 0.16 * (.IDMeters ^ 0.4) * (.SLROutput_d50 ^ -0.84) * ((.SLROutput_Ss - 1) / 1.65) ^ -0.17
                    ' Clamping CoefA to 0.05..0.66 keeps Log(CoefA) and Log(1 - CoefA) finite and
                    ' negative, so ExpB is always positive in both branches.
                    If CoefA < 0.05 Then
                        CoefA = 0.05
                    ElseIf CoefA > 0.66 Then
                        CoefA = 0.66
                    End If

                    ' In both branches fCT is 0 at Cb = 0 and at Cb = 1, and it reaches about 1 at
                    ' Cb = CoefA. For example, with CoefA = 0.3 and Cb = 0.3, Cb^ExpB is 0.333 and
                    ' 6.75 * 0.333 * 0.667^2 is close to 1.0. The second branch gives 6.75 *
                    ' 0.666^2 * 0.334, which is also about 1.0.
                    If CoefA <= 0.33 Then
                        ExpB = Log(0.333) / Log(CoefA)
                        fCT = 6.75 * (Cb ^ ExpB) * ((1 - (Cb ^ ExpB)) ^ 2)
                    Else
                        ExpB = Log(0.666) / Log(1 - CoefA)
                        fCT = 6.75 * ((1 - Cb) ^ (2 * ExpB)) * (1 - ((1 - Cb) ^ ExpB))
                    End If

                    ' The d50 settling velocity is scaled by fCT, so the result is at most about
                    ' equal to SLROutput_Vsm50 and falls toward 0 near the concentration limits.
                    VsBar = fCT * .SLROutput_Vsm50
                End With
            End If
        End If

        Return CSng(VsBar)

    End Function

    ''' <summary>
    ''' Records, once per pipe, the first transient time at which the settling velocity exceeds the
    ''' flow velocity in any section. Pipes already flagged are skipped, so each flag keeps the
    ''' values from its first occurrence.
    ''' </summary>
    Friend Sub TransientPipeVsmWarningChecks(Optional ByVal CurrentTimeStep As Single = 0.0)
        ' When SSL is disabled, the method returns immediately and no flags are touched.
        If Not SSLEnabled Then Return

        Dim vd, VsSim As Single
        Dim dVB50 As viscModelConsts
        ' Compute mode uses the system viscosity model for every pipe. Constant-properties mode
        ' replaces it per pipe inside the loop. Any other mode leaves dVB50 at its default value.
        If SystemData.VariableProperties = VMVariablePropertiesEnum.ComputeProperties Then dVB50 = SystemData.ViscosityData.aes
        ' Simulation time is the step count times the step size plus the start time. For example,
        ' step 10 at 0.01 s from a start of 0 gives 0.1 s.
        Dim Time As Single = CurrentTimeStep * TransientControl.TimeStepSeconds + TransientControl.StartTimeSeconds

        For PipeIndex As Integer = 1 To MaxPipeIndex
            With PipeObj(PipeIndex)
                If SystemData.VariableProperties = VMVariablePropertiesEnum.SolveConstantProperties Then dVB50 = .ViscosityData.aes

                If Not .TransWarnFlag_DepositionVelocityViolated Then
                    ' Sections run from 0 to NSections inclusive, so every computed flow point is
                    ' tested.
                    For i As Integer = 0 To .NSections
                        ' The velocity is the flow magnitude over the reduced area times density,
                        ' the same form fPowerLaw uses.
                        vd = Abs(.FlowSecNew(i)) / (.Area(diaChangeEnum.diaSolverReduced) * .rho)
                        If dVB50 = viscModelConsts.viscFourComponentModel Then
                            ' Settling velocities from the four-component model and from
                            ' SLROutput_Vsm50 are multiplied by 3.28084, the number of feet per
                            ' meter, before being compared with vd.
                            VsSim = Get4CMMaxSettlingVelocity(PipeIndex, i) * 3.28084
                        ElseIf dVB50 = viscModelConsts.viscWASPMethod Or dVB50 = viscModelConsts.viscWilsonAddieClift Then
                            VsSim = .SLROutput_Vsm50 * 3.28084
                        Else
                            VsSim = -1
                        End If

                        ' Models without a settling velocity give -1, which never exceeds the
                        ' non-negative vd. The first section that violates the limit stores vd,
                        ' VsSim and the time, then leaves the section loop.
                        If VsSim > vd And VsSim > -1 Then
                            .TransWarnFlag_DepositionVelocityViolated = True
                            .TransWarnFlag_DepositionVelocityViolatedVmValue = vd
                            .TransWarnFlag_DepositionVelocityViolatedVsmValue = VsSim
                            .TransWarnFlag_DepositionVelocityViolatedTime = Time
                            Exit For
                        End If
                    Next
                End If
            End With
        Next
    End Sub

End Module
