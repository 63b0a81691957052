' Provides the fluid helpers that work on the global SystemData and PipeObj state. It builds
' display text for slurry model choices and fills combo boxes with it. It wraps the steam-property
' calculation and can fold in solids effects, checks the Chempak data version, and loads Chempak
' fluid names from two random-access files into the shared ChempakFluid array. It also builds and
' parses the key strings used to tag fluid list items, validates the system fluid inputs, and
' compares, looks up and prunes project fluids. ProjectFluid and pipe loops start at index 1, and
' LoadChempakFluidsFromDisk must have run before ChempakFluid is read. RemoveUnusedProjectFluids
' depends on RemoveFluidFromProject moving the last fluid into the freed slot and repointing pipe
' FluidIndex values.
Option Explicit On

Imports System.Text
Imports System.Runtime.InteropServices
Imports System.IO


Friend Module Fluid_Mod


    ''' <summary>
    ''' Set by LoadChempakFluidsFromDisk to the fixed record count, or reset to 0 when either data
    ''' file cannot be opened; it bounds the 1-based loop that fills ChempakFluid.
    ''' </summary>
    Friend NumChempakFluids As Integer                        'NUMBER OF FLUIDS STORED ON DISK
    ''' <summary>
    ''' Sized 0 to NumChempakFluids so element i matches disk fluid i; slot 0 is never filled, and
    ''' fluids whose active flag is not 1 keep default Nothing strings.
    ''' </summary>
    Friend ChempakFluid() As ChempakDiskFluidInfo                  'ARRAY CONTAINING FLUID INFO IN MEMORY

    ''' <summary>
    ''' Rebuilt from PathObj(9) on every load; the constants file supplies the per-fluid active flag
    ''' and the info file supplies the five 40-byte text records.
    ''' </summary>
    Private CPConstantsFilename As String
    Private CPFluidInfoFilename As String


    ''' <summary>
    ''' Type codes that MixKey turns into the "PX", "MP" and "MC" key prefixes and that
    ''' SysPropFluidType turns back into integers.
    ''' </summary>
    Friend Const CPFLUID_PURE As Integer = 0
    Friend Const CPFLUID_MIX_PARENT As Integer = 1
    Friend Const CPFLUID_MIX_CHILD As Integer = 2

    ''' <summary>
    ''' A parallel set of codes with the same values 0 to 2 as the CPFLUID constants.
    ''' </summary>
    Friend Const RPFLUID_PURE As Integer = 0
    Friend Const RPFLUID_MIX_PARENT As Integer = 1
    Friend Const RPFLUID_MIX_CHILD As Integer = 2


    ''' <summary>
    ''' Every argument is passed ByRef, so the call pushes five 4-byte pointers, which matches the
    ''' 20 in the decorated entry name.
    ''' </summary>
    Friend Declare Function StmCalc Lib "stmclc32.dll" Alias "_STMCALC@20" (ByRef i As Integer, ByRef j As Integer, ByRef k As Integer, ByRef L As Double, ByRef M As Double) As Double


    ''' <summary>
    ''' Maps each sedimentation model to its display label; a value with no case returns Nothing,
    ''' the default for String.
    ''' </summary>
    Friend Function WaspSedimentationTypeText(Type As WaspSedimentationVelocityModel) As String
        Select Case Type
            Case WaspSedimentationVelocityModel.LiuDezhong
                Return "Liu Dezhong"
            Case WaspSedimentationVelocityModel.RubyZanke
                Return "Ruby & Zanke (1977)"
        End Select
    End Function
    ''' <summary>
    ''' BindStart and BindEnd bracket the additions, and each enum member is added with its label as
    ''' text and its integer value as the item value, in the order Enum.GetValues returns them (0,
    ''' then 1).
    ''' </summary>
    Public Sub Load_WaspSedimentationType_Text(ByRef LocalCombo As AFTComboBox)

        With LocalCombo
            .BindStart()

            For Each Item As WaspSedimentationVelocityModel In [Enum].GetValues(GetType(WaspSedimentationVelocityModel))
                .AFTListAdd(WaspSedimentationTypeText(Item), CInt(Item))
            Next

            .BindEnd()
        End With

    End Sub

    ''' <summary>
    ''' Maps each gradient method to its display label; values outside the three cases return
    ''' Nothing.
    ''' </summary>
    Friend Function WaspGradientCalcTypeText(Type As WaspGradientCalcMethod) As String
        Select Case Type
            Case WaspGradientCalcMethod.WaspDurand
                Return "Wasp-Durand"
            Case WaspGradientCalcMethod.LiuDezhong
                Return "Liu Dezhong"
            Case WaspGradientCalcMethod.FeiXiangjun
                Return "Fei Xiangjun"
        End Select
    End Function
    ''' <summary>
    ''' Fills the combo from every member of WaspGradientCalcMethod, storing each label together
    ''' with the member's integer value, so the selected value casts straight back to the enum.
    ''' </summary>
    Public Sub Load_WaspGradientCalcType_Text(ByRef LocalCombo As AFTComboBox)

        With LocalCombo
            .BindStart()

            For Each Item As WaspGradientCalcMethod In [Enum].GetValues(GetType(WaspGradientCalcMethod))
                .AFTListAdd(WaspGradientCalcTypeText(Item), CInt(Item))
            Next

            .BindEnd()
        End With

    End Sub

    ''' <summary>
    ''' Maps each viscosity type to its display label; WaspViscUser has no case here, so it returns
    ''' Nothing.
    ''' </summary>
    Friend Function WaspViscosityTypeText(Type As WaspViscType) As String
        Select Case Type
            Case WaspViscType.FeiXiangjunCoal
                Return "Fei Xiangjun - Coal"
            Case WaspViscType.FeiXiangjunMineral
                Return "Fei Xiangjun - Mineral"
            Case WaspViscType.Thomas
                Return "Thomas (1965)"
        End Select
    End Function
    ''' <summary>
    ''' Iterates all four WaspViscType members, including WaspViscUser, whose text comes back from
    ''' WaspViscosityTypeText without a case of its own.
    ''' </summary>
    Public Sub Load_WaspViscosityType_Text(ByRef LocalCombo As AFTComboBox)

        With LocalCombo
            .BindStart()

            For Each Item As WaspViscType In [Enum].GetValues(GetType(WaspViscType))
                .AFTListAdd(WaspViscosityTypeText(Item), CInt(Item))
            Next

            .BindEnd()
        End With

    End Sub

    ''' <summary>
    ''' Scans project fluids 1 to NumberOfProjectFluids and stops at the first one with solids
    ''' added; with no project fluids the loop does not run and the result stays False.
    ''' </summary>
    Friend Function SolidsExistInModel() As Boolean

        Dim i As Integer
        Dim Result As Boolean

        Result = False

        With SystemData
            For i = 1 To .NumberOfProjectFluids
                If .ProjectFluid(i).NumSolidsAdded > 0 Then
                    Result = True
                    Exit For
                End If
            Next i
        End With

        SolidsExistInModel = Result

    End Function

    ''' <summary>
    ''' Each item's Tag holds a key whose characters from position 6 onward are the fluid IR, so a
    ''' Tag of "PXXXXX123" yields 123 through SysPropGetIR. When several items match, FluidAlias
    ''' ends up holding the trimmed text of the last match. When nothing matches, a warning is shown
    ''' and False is returned.
    ''' </summary>
    Public Function IsFluidInChempakList(ByRef ListView1 As ListView, ByRef FluidIR As Long, _
                     Optional ByRef FluidAlias As String = "") As Boolean

        'THIS FUNCTION IS CALLED WHEN READING FILES AND INITIALIZING CHEMPAK CALCULATIONS

        If EXE_Mode Then On Error Resume Next
        Dim i As Integer
        Dim NumMatches As Integer

        NumMatches = 0
        Dim FormChempak As New General_Listbox_Form

        With ListView1
            For i = 0 To .Items.Count - 1
                If SysPropGetIR(CStr(.Items(i).Tag)) = FluidIR Then
                    FluidAlias = .Items(i).Text.Trim
                    NumMatches = NumMatches + 1
                End If
            Next
        End With

        ' Any positive count counts as found; the alias was already written back through the ByRef
        ' parameter during the scan.
        If NumMatches > 0 Then
            Return True
        Else
            Dim LocalMessage As String = "Unable to import the selected Chempak mixture file. One or more of the Chempak mixture components are unavailable in " & RENVEVIAAppName & "."
            ShowMessage(LocalMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

    End Function

    ''' <summary>
    ''' Only in slurry mode, every pipe from 1 to MaxPipeIndex recomputes its own solid data;
    ''' outside slurry mode the pipes are left untouched.
    ''' </summary>
    Friend Sub SetSolidInformationInPipes()

        Dim i As Integer

        If SlurryMode() Then
            For i = 1 To MaxPipeIndex
                PipeObj(i).SetSolidInformation()
            Next
        End If

    End Sub


    ''' <summary>
    ''' Asks CalcASME97Props for one property from two known ones, all in the fixed units of
    ''' GetAppUnitsForStmCalc. When solids are enabled, the liquid result is then passed through the
    ''' project fluid's solid-effect correction. On a calculation error the solver error flag is set
    ''' and the function returns its default of 0. FluidIndex is an Object, so the comparison with 0
    ''' and its use as an array index are late-bound.
    ''' </summary>
    Friend Function SteamCalcProp(ByRef KnownPropType1 As stmcalcPropEnum, ByRef KnownPropType2 As stmcalcPropEnum, ByRef FindPropType As stmcalcPropEnum, _
                                  ByRef KnownProp1 As Double, ByRef KnownProp2 As Double, Optional ByRef ForceToPhase As Integer = -1, Optional ByRef IncludeSolids As Boolean = True, _
                                  Optional ByRef FluidIndex As Object = 1) As Double

        Dim tempDouble As Double
        Dim KnownPropTypeString1 As String
        Dim KnownPropTypeString2 As String
        Dim i(1) As Integer
        Dim param(1) As Double
        Dim phase As allowphaseEnum
        Dim ReturnValue As Integer
        Dim TempTvalue_Deg_R As Double
        Dim TValueUnits As String

        ' These unit strings tell the property call how to read KnownProp1 and KnownProp2, so
        ' callers must already supply values in psia, deg. R, Btu/lbm and so on.
        KnownPropTypeString1 = GetAppUnitsForStmCalc(KnownPropType1)
        KnownPropTypeString2 = GetAppUnitsForStmCalc(KnownPropType2)

        ' CStr of an enum gives its underlying number, so asking for density puts 4 in slot 1 of
        ' i; param(1) receives the matching result. Slot 0 of both arrays is not set here.
        i(1) = CInteger(CStr(FindPropType))
        ' The phase restriction passed to the calculation is fixed to liquid only in this routine.
        phase = allowphaseEnum.allowphaseLiquidOnly
        CalcASME97Props(CInteger(CStr(KnownPropType1)), KnownProp1, KnownPropTypeString1, CInteger(CStr(KnownPropType2)), KnownProp2, KnownPropTypeString2, 1, i, param, phase, ReturnValue)
        ' Exit Function leaves SteamCalcProp at 0.0, so callers must check SolverError rather than
        ' rely on the returned value.
        If ReturnValue <> 0 Then
            SolveMod.SolverError = SolveMod.SolverErrorEnum.STMCALC_ERROR
            Exit Function
        End If

        ' The solids correction needs all three conditions; passing IncludeSolids False or a
        ' FluidIndex of 0 returns the pure liquid value.
        If SSLEnabled And IncludeSolids And FluidIndex > 0 Then
            ' The solid effect needs a temperature. It comes from whichever known input is
            ' temperature; for a pressure-temperature pair given as (P, T), KnownProp2 and its
            ' deg. R units are used.
            If KnownPropType1 = stmcalcPropEnum.stmcalcTemperature Then
                TempTvalue_Deg_R = KnownProp1
                TValueUnits = KnownPropTypeString1
            ElseIf KnownPropType2 = stmcalcPropEnum.stmcalcTemperature Then
                TempTvalue_Deg_R = KnownProp2
                TValueUnits = KnownPropTypeString2
            Else
                ' Neither input is a temperature (for example pressure and enthalpy), so a fixed
                ' temperature in the stmcalc temperature units is used instead.
                TempTvalue_Deg_R = 529.6700000000001
                TValueUnits = GetAppUnitsForStmCalc(stmcalcPropEnum.stmcalcTemperature)
            End If
            ' Only density, viscosity, specific heat and thermal conductivity are corrected. Any
            ' other requested property leaves param(1) as the liquid value. Each correction
            ' receives the liquid value together with its fixed units.
            Select Case FindPropType
                Case stmcalcPropEnum.stmcalcDensity
                    param(1) = SystemData.ProjectFluid(FluidIndex).GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyDensity, param(1), GetAppUnitsForStmCalc(stmcalcPropEnum.stmcalcDensity), TempTvalue_Deg_R, TValueUnits)
                Case stmcalcPropEnum.stmcalcViscosity
                    param(1) = SystemData.ProjectFluid(FluidIndex).GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyViscosity, param(1), GetAppUnitsForStmCalc(stmcalcPropEnum.stmcalcViscosity), TempTvalue_Deg_R, TValueUnits)
                Case stmcalcPropEnum.stmcalcCp
                    param(1) = SystemData.ProjectFluid(FluidIndex).GetSolidEffect(fluidPropertyTypeEnum.fluidPropertySpecHeat, param(1), GetAppUnitsForStmCalc(stmcalcPropEnum.stmcalcCp), TempTvalue_Deg_R, TValueUnits)
                Case stmcalcPropEnum.stmcalcThermalConductivity
                    param(1) = SystemData.ProjectFluid(FluidIndex).GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyThermCond, param(1), GetAppUnitsForStmCalc(stmcalcPropEnum.stmcalcThermalConductivity), TempTvalue_Deg_R, TValueUnits)
            End Select
        End If

        ' The result returned is the possibly corrected slot 1 of the output array.
        tempDouble = param(1)
        SteamCalcProp = tempDouble

    End Function

    ''' <summary>
    ''' Returns the fixed English unit string the steam calculation uses for each property type.
    ''' Types with no case (specific volume, entropy, internal energy, quality, phase and bulk
    ''' modulus) return Nothing.
    ''' </summary>
    Friend Function GetAppUnitsForStmCalc(ByRef UnitType As stmcalcPropEnum) As String

        Select Case UnitType
            Case stmcalcPropEnum.stmcalcPressure                          'PRESSURE
                GetAppUnitsForStmCalc = "psia"

            Case stmcalcPropEnum.stmcalcTemperature                       'TEMPERATURE
                GetAppUnitsForStmCalc = "deg. R"

            Case stmcalcPropEnum.stmcalcEnthalpy                          'SPECIFIC ENTHALPY
                GetAppUnitsForStmCalc = "Btu/lbm"

            Case stmcalcPropEnum.stmcalcDensity                           'DENSITY
                GetAppUnitsForStmCalc = "lbm/ft3"

            Case stmcalcPropEnum.stmcalcThermalConductivity               'THERMAL CONDUCTIVITY
                GetAppUnitsForStmCalc = "Btu/hr-ft-R"

            Case stmcalcPropEnum.stmcalcViscosity                         'VISCOSITY
                GetAppUnitsForStmCalc = "lbm/s-ft"

            Case stmcalcPropEnum.stmcalcCp                                'CP
                GetAppUnitsForStmCalc = "Btu/lbm-R"

            Case stmcalcPropEnum.stmcalcCv                                'CV
                GetAppUnitsForStmCalc = "Btu/lbm-R"

            Case stmcalcPropEnum.stmcalcSonicVelocity                     'SONIC VELOCITY
                GetAppUnitsForStmCalc = "ft/sec"

            Case stmcalcPropEnum.stmcalcGamma                             'GAMMA
                GetAppUnitsForStmCalc = "None"

            ' Saturation flags carry no units, the same as gamma.
            Case stmcalcPropEnum.stmcalcSaturatedLiquid, stmcalcPropEnum.stmcalcSaturatedVapor
                GetAppUnitsForStmCalc = "None"
        End Select
    End Function


    ''' <summary>
    ''' Reads the installed version string and compares it to ChempakVersionRequired using only the
    ''' character at index 0 as the major number and the character at index 2 as the minor number.
    ''' For example "3.2" gives 3 and 2, skipping the separator at index 1. The major numbers must
    ''' be equal and the installed minor must be at least the required one. With a required "3.1",
    ''' "3.4" passes while "3.0" and "4.0" fail. On failure a message is shown before False is
    ''' returned.
    ''' </summary>
    Friend Function CheckChempakVersion(ByRef CPVerFilePath As String) As Boolean

        'NOTE:  THIS CAN BE CUSTOMIZED DEPENDING ON THE VERSION REQUIREMENTS SPECIFIC TO RENVEVIA IMPULSE
        '           CHANGE ChempakVersionRequired IN Common_Mod.bas

        Dim CPVersion As String = GetCPVersionFromFile(CPVerFilePath)
        Dim NumberInstalledVersion As Integer
        Dim NumberSubVersion_Installed As Integer
        Dim NumberRequiredVersion As Integer
        Dim NumberRequiredSubversion As Integer
        Dim VersionOK As Boolean
        Dim LocalMessage As String

        'GET CURRENT VERSION SPECIFIED IN CP VERSION FILE 
        If Not String.IsNullOrEmpty(CPVersion) AndAlso CPVersion.Length >= 1 Then NumberInstalledVersion = CInteger(CPVersion.Substring(0, 1))
        ' A string shorter than three characters has no minor digit, so "3" is read as major 3,
        ' minor 0.
        If Not String.IsNullOrEmpty(CPVersion) AndAlso CPVersion.Length >= 3 Then NumberSubVersion_Installed = CInteger(CPVersion.Substring(2, 1)) Else NumberSubVersion_Installed = 0
        If Not String.IsNullOrEmpty(ChempakVersionRequired) AndAlso ChempakVersionRequired.Length >= 1 Then NumberRequiredVersion = CInteger(ChempakVersionRequired.Substring(0, 1))
        If Not String.IsNullOrEmpty(ChempakVersionRequired) AndAlso ChempakVersionRequired.Length >= 3 Then NumberRequiredSubversion = CInteger(ChempakVersionRequired.Substring(2, 1)) Else NumberRequiredSubversion = 0

        ' A different major number fails even if the installed one is newer.
        If NumberInstalledVersion <> NumberRequiredVersion Then
            VersionOK = False
        ElseIf NumberSubVersion_Installed < NumberRequiredSubversion Then
            VersionOK = False
        Else
            VersionOK = True
        End If

        If VersionOK = False Then
            ' GetCPVersionFromFile returns "0" when the file cannot be read, so this branch
            ' reports missing data files rather than a version mismatch.
            If CPVersion = "0" Or String.IsNullOrEmpty(CPVersion) Then
                LocalMessage = "Cannot find the Chempak data files. Please check the path listed for 'ChempakDataPath' in the 'control.renvevia' file and restart " & RENVEVIAAppName & "."
            Else
                LocalMessage = RENVEVIAAppName & " cannot work with the version of Chempak library currently installed."
                LocalMessage = LocalMessage & vbCrLf & vbCrLf & "Required version: " & ChempakVersionRequired
                LocalMessage = LocalMessage & vbCrLf & "Installed version: " & CPVersion
                ' The whole strings are compared as numbers to decide which side is older: with a
                ' required "3.1", an installed "4.0" asks for a newer application, while "2.9"
                ' asks for a newer library.
                If CSingle(CPVersion) > CSingle(ChempakVersionRequired) Then
                    LocalMessage = LocalMessage & vbCrLf & vbCrLf & "Please install an updated version of " & RENVEVIAAppName & "."
                Else
                    LocalMessage = LocalMessage & vbCrLf & vbCrLf & "Please install an updated version of Chempak Property Library which can be downloaded from RENVEVIA's website."
                End If
            End If
            ShowMessage(LocalMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.Chempak_Data_Not_Found)
        End If

        CheckChempakVersion = VersionOK

    End Function

    ''' <summary>
    ''' Returns the first line of the version file. Any exception, such as a missing file or a file
    ''' with no lines, closes the handle if one was obtained and returns "0", which
    ''' CheckChempakVersion treats as data not found.
    ''' </summary>
    Friend Function GetCPVersionFromFile(ByRef CPVerFilePath As String) As String

        Dim Buffer As String
        Dim FileNum As Integer

        Try
            FileNum = FreeFile()
            FileOpen(FileNum, CPVerFilePath, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
            Buffer = LineInput(FileNum)                                          'GET FIRST LINE IN FILE (SHOULD BE THE VERSION ID)
            FileClose(FileNum)
            GetCPVersionFromFile = Buffer
        Catch ex As System.Exception
            ' FileNum stays 0 only if FreeFile itself failed, so FileClose is called only for a
            ' handle that was handed out.
            If FileNum > 0 Then FileClose(FileNum)
            Return "0"
        End Try

    End Function


    ''' <summary>
    ''' Reports whether any project fluid is a multi-component mixture, counted through
    ''' CPNumFluidsInMixture, and stops at the first one.
    ''' </summary>
    Friend Function FluidMixturesExistInModel() As Boolean

        Dim i As Integer
        Dim Result As Boolean

        Result = False
        ' Only database sources 2 and 6 are scanned; any other source returns False without
        ' looking at the fluids.
        If ((SystemData.DatabaseSource <> 2) And (SystemData.DatabaseSource <> 6)) Then
            FluidMixturesExistInModel = Result
            Exit Function
        End If

        For i = 1 To SystemData.NumberOfProjectFluids
            With SystemData.ProjectFluid(i)
                If .CPNumFluidsInMixture > 0 Then
                    Result = True
                    Exit For
                End If
            End With
        Next i

        FluidMixturesExistInModel = Result

    End Function


    ''' <summary>
    ''' Returns the 1-based index of the project fluid that matches both FluidName and FluidType, or
    ''' 0 when none does. For a pipe with variable properties, two shortcuts try the pipe's own
    ''' FluidIndex before the linear scan. FormPipeObj lets a caller pass a pipe being edited in
    ''' place of PipeObj(PipeIndex).
    ''' </summary>
    Friend Function FindProjectFluidIndex(ByRef LocalUDT As SystemProperties, ByRef FluidName As String, ByRef FluidType As Integer, _
                                       Optional ByRef PipeIndex As Integer = 0, Optional ByVal FormPipeObj As Pipe_Cls = Nothing) As Integer

        If EXE_Mode Then On Error Resume Next
        Dim n As Integer
        Dim compIdx As Integer
        Dim itemNum As Integer

        n = 0

        'FOR SETTLING SLURRIES
        If IsSettlingSlurryMode() And LocalUDT.VariableProperties = 1 And PipeIndex > 0 Then
            'IF WE ALREADY KNOW WHICH FLUID WE WANT, THEN USE IT.
            If FormPipeObj Is Nothing Then
                ' FluidIndex is read from the pipe the caller supplied, falling back to the global
                ' pipe array.
                itemNum = PipeObj(PipeIndex).FluidIndex
            Else
                itemNum = FormPipeObj.FluidIndex
            End If
            ' A pipe with no fluid index ends the search at once with 0, the function's default,
            ' without trying the full scan.
            If itemNum = 0 Then Exit Function
            ' Several project fluids can share a name and type in settling slurry mode while
            ' differing in solids data, so the pipe's own index is returned rather than the first
            ' same-named entry the scan below would find.
            If FluidName = LocalUDT.ProjectFluid(itemNum).FluidName And FluidType = LocalUDT.ProjectFluid(itemNum).FluidType Then
                n = itemNum
                Return n
            End If
        End If

        'FIRST SEE IF THE PROJECT FLUID IS THE ONE USED FOR VISCOSITY. IF SO, IT'S A STRONG CHANCE IT WILL MATCH FOR THIS PIPE.
        'SO START WITH IT SINCE THIS FUNCTION GETS CALLED FOR EVERY PIPE AND CAN TAKE A LOT OF TIME FOR BIG MODELS.
        If PipeIndex > 0 And LocalUDT.VariableProperties = 1 Then
            ' Only for viscosity data of kind 6 is the pipe's own fluid checked first, to skip the
            ' scan when it already matches.
            If PipeObj(PipeIndex).ViscosityData.aes = 6 Then
                'DO QUICK CHECK TO SEE IF THE GOOD PROJECT FLUID
                compIdx = PipeObj(PipeIndex).FluidIndex
                If FluidName = LocalUDT.ProjectFluid(compIdx).FluidName And FluidType = LocalUDT.ProjectFluid(compIdx).FluidType Then
                    n = compIdx
                    Return n
                End If
            End If
        End If

        ' The first fluid that matches both name and type wins; n stays 0 when the loop finds
        ' nothing.
        For compIdx = 1 To LocalUDT.NumberOfProjectFluids
            If (FluidName = LocalUDT.ProjectFluid(compIdx).FluidName) And (FluidType = LocalUDT.ProjectFluid(compIdx).FluidType) Then
                n = compIdx
                Exit For
            End If
        Next compIdx

        Return n

    End Function

    ''' <summary>
    ''' Checks that the system fluid inputs are complete and usable. Result starts True and every
    ''' failed check sets it False without ever restoring it, so all checks run and the answer is
    ''' the AND of them all. The checks cover units and positive values for density and viscosity,
    ''' bulk modulus for transient analysis only, the ambient pressure mode, gravity, the data each
    ''' viscosity model kind needs, and, in settling slurry mode, the solids data of project fluid
    ''' 1.
    ''' </summary>
    Friend Function IsFluidAllDefined() As Boolean

        Dim Result As Boolean
        Dim DensityAtTemp_SLShift As Single
        Dim TDegC_SLShift As Single
        Dim SolidsCanSLShift As Boolean


        Result = True
        SolidsCanSLShift = False
        With SystemData

            If Not UnitsExist(.DensityUnits) Then
                Result = False
            End If

            ' Density and viscosity must be strictly positive, whereas ambient pressure and
            ' gravity below are only required to be non-negative.
            If .Density <= 0.0# Then
                Result = False
            End If

            If Not UnitsExist(.ViscosityUnits) Then
                Result = False
            End If

            If .Viscosity <= 0.0# Then
                Result = False
            End If

            ' Bulk modulus is required only for the transient analysis type.
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then

                If Not UnitsExist(.BulkModulusUnits) Then
                    Result = False
                End If

                If .BulkModulus <= 0.0# Then
                    Result = False
                End If

            End If

            ' Each ambient pressure mode needs different inputs; the table mode checks only the X
            ' units and the first Y units, not the table values.
            Select Case .AmbientPressureVariation
                Case AmbientPressureVariationEnum.ConstantPressure

                    If Not UnitsExist(.AmbientPressureUnits) Then
                        Result = False
                    End If

                    ' Zero ambient pressure is accepted; only negative values fail.
                    If .AmbientPressure < 0.0# Then
                        Result = False
                    End If

                Case AmbientPressureVariationEnum.SubZeroDensity

                    If Not UnitsExist(.AmbientPressureUnits) Then
                        Result = False
                    End If

                    If .AmbientPressure < 0.0# Then
                        Result = False
                    End If

                    If Not UnitsExist(.AmbientPressSubZeroDensityUnits) Then
                        Result = False
                    End If

                    If .AmbientPressSubZeroDensity <= 0.0# Then
                        Result = False
                    End If

                Case AmbientPressureVariationEnum.UseTable

                    If Not UnitsExist(.AmbientPressureTable.XUnits) Then
                        Result = False
                    End If

                    If Not UnitsExist(.AmbientPressureTable.YUnits(1)) Then
                        Result = False
                    End If

            End Select

            ' Gravity of exactly zero passes this check.
            If .Gravity < 0.0# Then
                Result = False
            End If

            If .ViscosityData IsNot Nothing Then
                With .ViscosityData
                    ' The viscosity data kind decides how many Viscosity entries must be positive:
                    ' kinds 1 and 2 need one, 3 and 4 need two, and 8 needs three. Kinds 5, 7, 9
                    ' and 10 need none here, and kind 6 checks scale-up data instead.
                    Select Case .aes
                        Case 0
                            ' Set only for kind 0; the later solid checks that test this flag are
                            ' skipped while it is set.
                            SolidsCanSLShift = True                                               'TO CHECK SOLIDS INFO IN ANOTHER PART OF SUBROUTINE

                        Case 1

                            If .Viscosity(1) <= 0.0# Then
                                Result = False
                            End If

                        Case 2

                            If .Viscosity(1) <= 0.0# Then
                                Result = False
                            End If

                        Case 3

                            If .Viscosity(1) <= 0.0# Then
                                Result = False
                            End If

                            If .Viscosity(2) <= 0.0# Then
                                Result = False
                            End If

                        Case 4

                            If .Viscosity(1) <= 0.0# Then
                                Result = False
                            End If

                            If .Viscosity(2) <= 0.0# Then
                                Result = False
                            End If
                        Case 5

                        Case 6
                            ' Kind 6 reads the scale-up data of project fluid 1, which needs at
                            ' least two data points and a positive scale-up diameter.
                            If SystemData.ProjectFluid(1).NSLScaleData.NumDataPoints <= 1 Then
                                Result = False
                            End If
                            If SystemData.ProjectFluid(1).NSLScaleIDFeet <= 0.0# Then
                                Result = False
                            End If
                        Case 7

                        Case 8

                            If .Viscosity(1) <= 0.0# Then
                                Result = False
                            End If

                            If .Viscosity(2) <= 0.0# Then
                                Result = False
                            End If

                            If .Viscosity(3) <= 0.0# Then
                                Result = False
                            End If
                        Case 9

                        Case 10

                    End Select
                End With
            End If

            'NOTE IF FLUID IS SETTLING SLURRY AND VISCOSITY IS VARIABLE, BUILD THE VISCOSITY IN MEMORY BEFORE RUNNING THIS FUNCTION.
            'NOTE EACH PIPE IS ANALYZED INDIVIDUALLY. IF S-S, VISCOSITY DEPENDS ON SOLID CONCENTRATION OF THIS RUN.

            'CHECK SOLIDS STUFF
            If IsSettlingSlurryMode() Then
                ' Only project fluid 1 is examined, and only when it has at least one solid added.
                If .ProjectFluid IsNot Nothing Then
                    With .ProjectFluid(1)
                        If .NumSolidsAdded > 0 Then
                            'COMPUTE DENSITY BASED ON DENSITY INFO.
                            If UnitsExist(SystemData.TemperatureUnits) Then
                                ' Solid properties are evaluated in deg. C at the system
                                ' temperature. Missing units fail the check, but 20 is still
                                ' substituted so the remaining checks can run.
                                TDegC_SLShift = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. C")
                            Else
                                Result = False
                                TDegC_SLShift = 20.0#
                            End If

                            If .SolidConcentration <= 0.0# Then
                                Result = False
                            End If

                            ' A solids-ratio concentration needs no units; every other
                            ' concentration type must carry valid units.
                            If .SolidConcentrationType <> Fluid.conctypeEnum.conctypeSolidsRatio Then             '10.1.3
                                If Not UnitsExist(.SolidConcentrationUnits) Then
                                    Result = False
                                End If
                            End If

                            ' A solid taken from the database must have a non-blank name.
                            If .FluidSolidSource = solidsourceEnum.solidsourceDatabase Then
                                If EmptyString(.FluidSolid.SolidName) Then
                                    Result = False
                                End If
                            End If

                            ' The solid's density at that temperature must come out positive.
                            DensityAtTemp_SLShift = .FluidSolid.GetDensityValue(TDegC_SLShift)
                            If DensityAtTemp_SLShift <= 0 Then
                                Result = False
                            End If

                            ' For kind 5 with a non-zero calculation method, d50 must be positive.
                            ' d85 is required only when MExponent lies strictly between -1.5 and
                            ' 0.5, and then it must be positive and not below d50. With MExponent
                            ' 0, d85 is checked; with -2 it is not.
                            If SystemData.ViscosityData.aes = 5 And CBool(SystemData.SlurryCalcMethod) And Not SolidsCanSLShift Then
                                'CHECK FOR SOLID PERCENTILES IF DETAILED APPROACH CHOSEN
                                If .FluidSolid.d50 <= 0 Then Result = False
                                'LOAD EXPONENT M
                                If .FluidSolid.MExponent > -1.5 And .FluidSolid.MExponent < 0.5 Then
                                    If .FluidSolid.d85 <= 0 Then Result = False
                                    If .FluidSolid.d85 < .FluidSolid.d50 Then Result = False
                                End If
                            ElseIf SystemData.ViscosityData.aes = 9 And Not SolidsCanSLShift Then
                                ' Kind 9 needs a positive d100.
                                If .FluidSolid.d100 <= 0.0# Then Result = False
                            ElseIf SystemData.ViscosityData.aes = 10 And Not SolidsCanSLShift Then
                                'Check if at least one user-defined (i.e., not in database) Mesh data shift point exists
                                Dim sumPcts As Single = 0
                                ' Kind 10 needs at least two mesh points. The positive MeshPct
                                ' entries from index 0 through NumMeshPoints must then sum to 1 as
                                ' judged by NearRealNumbers with 0.99999; for example 0.4 and 0.6
                                ' pass. Zero and negative entries are left out of the sum.
                                If .FluidSolid.NumMeshPoints < 2 Then
                                    Result = False
                                End If
                                For i As Integer = 0 To .FluidSolid.NumMeshPoints
                                    If .FluidSolid.MeshPct(i) > 0 Then sumPcts = sumPcts + .FluidSolid.MeshPct(i)
                                Next
                                If Not NearRealNumbers(sumPcts, 1, 0.99999) Then
                                    Result = False
                                End If
                            End If
                            ' The same variable is reused to hold the solid's bulk modulus at the
                            ' same temperature, which must also be positive.
                            DensityAtTemp_SLShift = .FluidSolid.GetBulkModulusValue(TDegC_SLShift)
                            If DensityAtTemp_SLShift <= 0.0# Then
                                Result = False
                            End If

                            ' For kind 5 with a calculation method set, a positive MExponent
                            ' passes. A zero or negative one passes only when NearRealNumbers
                            ' accepts it against -1.0 with 0.99999.
                            If SystemData.ViscosityData.aes = 5 And CBool(SystemData.SlurryCalcMethod) And Not SolidsCanSLShift Then
                                If .FluidSolid.MExponent <= 0.0# Then
                                    If Not NearRealNumbers(.FluidSolid.MExponent, -1.0, 0.99999) Then
                                        Result = False
                                    End If
                                End If
                            End If

                            ' With the detailed method, VoVs above 1 or exactly 0 fails.
                            If SystemData.ViscosityData.aes = 5 And SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcDetailed And Not SolidsCanSLShift Then
                                If .FluidSolid.VoVs > 1 Then
                                    Result = False
                                ElseIf .FluidSolid.VoVs = 0 Then
                                    Result = False
                                End If
                            End If
                            ' A zero Vsm fails only when units are present; zero with no units is
                            ' accepted.
                            If .VsmValue = 0.0# And UnitsExist(.VsmUnits) Then
                                Result = False
                            End If


                            ' The minimal method for kind 5, like kind 9 below, needs a positive
                            ' Mu_s.
                            If SystemData.ViscosityData.aes = 5 And SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal And Not SolidsCanSLShift Then

                                If .Mu_s <= 0.0# Then
                                    Result = False
                                End If

                            End If
                            If SystemData.ViscosityData.aes = 9 And Not SolidsCanSLShift Then

                                If .Mu_s <= 0 Then
                                    Result = False
                                End If

                            End If

                            ' For kind 10 with apparent viscosity applied, model -1 needs a
                            ' positive constant apparent viscosity in Pa·s, and Hanks friction
                            ' needs a positive yield stress in Pa.
                            If SystemData.ViscosityData.aes = 10 And Not SolidsCanSLShift Then
                                If .ApplyApparentViscosity Then
                                    If .ApparentViscosityModel = -1 And .ApparentViscosity_Pa_s <= 0 Then Result = False
                                    If .ApplyHanksFriction And .ApparentYieldStress_Pa <= 0 Then Result = False
                                End If
                            End If
                        End If
                    End With
                End If
            End If
        End With

        IsFluidAllDefined = Result

    End Function


    ''' <summary>
    ''' Returns True unless both fluids are of FluidType 3 with the same component count and,
    ''' position by position, equal component names and exactly equal fractions. The same components
    ''' listed in a different order therefore count as different.
    ''' </summary>
    Friend Function IsMixtureDifferent(ByRef Fluid1 As Fluid, ByRef Fluid2 As Fluid) As Boolean

        Dim cnt As Integer

        If EXE_Mode Then On Error Resume Next

        IsMixtureDifferent = False

        ' If either fluid is not of type 3, the two are reported as different even when they are
        ' otherwise identical.
        If Fluid1.FluidType <> 3 Or Fluid2.FluidType <> 3 Then
            IsMixtureDifferent = True
            Exit Function
        End If

        'CHECK IF NUMBER OF FLUIDS IN MIX ARE THE SAME. 
        If Fluid1.CPNumFluidsInMixture <> Fluid2.CPNumFluidsInMixture Then
            IsMixtureDifferent = True
            Exit Function
        End If

        'the fluid_IR numbers are not checked. It isn't needed.
        For cnt = 1 To Fluid1.CPNumFluidsInMixture
            ' Names and fractions are compared slot by slot from 1, so both CPMixture arrays must
            ' hold at least CPNumFluidsInMixture entries.
            If Fluid1.CPMixture(cnt).FluidName <> Fluid2.CPMixture(cnt).FluidName Then
                IsMixtureDifferent = True
                Exit For
            End If
            If Fluid1.CPMixture(cnt).MixtureFraction <> Fluid2.CPMixture(cnt).MixtureFraction Then
                IsMixtureDifferent = True
                Exit For
            End If
        Next


    End Function


    ''' <summary>
    ''' Drops project fluids that no pipe uses, always walking from the last index down to 2 so
    ''' fluid 1 is kept. In settling slurry mode with variable properties, use is judged by the
    ''' pipes' FluidIndex values; otherwise it is judged by name and type through
    ''' IsFluidUsedInOtherPipes.
    ''' </summary>
    Friend Sub RemoveUnusedProjectFluids()

        Dim i As Integer
        Dim FluidNums() As Boolean


        'If NOT S-S USING FLUID-SPECIFIC VARIABLE, REMOVE UNUSED FLUIDS
        If EXE_Mode Then On Error Resume Next

        ' FluidNums is sized 0 to N and starts all False; each pipe marks the index it points at.
        If IsSettlingSlurryMode() And SystemData.VariableProperties = 1 Then
            'USE AN ARRAY TO MAKE THE SEARCH MUCH FASTER. (4/12/2010)
            ReDim FluidNums(SystemData.NumberOfProjectFluids)
            For i = 1 To MaxPipeIndex
                Dim k As Integer = PipeObj(i).FluidIndex
                ' Pipe indexes of 0 or beyond the fluid count are ignored rather than marked.
                If k > 0 And k <= SystemData.NumberOfProjectFluids Then FluidNums(k) = True
            Next
            'FOR SETTLING SLURRIES, THE LOOP MUST GO FROM N TO 2. THEREFORE 1-COMP SETTLING SLURRY DOESN'T HAVE ANY COMPONENTS AFTER ALL.
            'IF I CHANGE THIS TO START WITH THE FIRST COMPONENT RATHER THAN THE FIRST SLURRY COMPONENT, I CAN REMOVE THIS RESTRICTION.
            For i = SystemData.NumberOfProjectFluids To 2 Step -1
                ' FluidNums is not updated when a removal moves the last fluid into slot i. That
                ' is harmless because the descending loop never revisits i, and the moved fluid
                ' was already kept at its higher index.
                If FluidNums(i) = False Then
                    With SystemData.ProjectFluid(i)
                        RemoveFluidFromProject(.FluidName, .FluidType, i)
                    End With
                End If
            Next

        Else
            ' Index 1 is never removed in either branch. The descending order keeps the slot-swap
            ' removal from skipping fluids. The index is passed here, so exactly this fluid is
            ' removed and pipe indexes are rewired.
            For i = SystemData.NumberOfProjectFluids To 2 Step -1
                With SystemData.ProjectFluid(i)
                    ' With a pipe number of 0 the solids comparison inside IsFluidUsedInOtherPipes
                    ' is skipped, so a name and type match on any pipe keeps the fluid.
                    If IsFluidUsedInOtherPipes(SystemData.ProjectFluid(i), 0) = False Then
                        RemoveFluidFromProject(.FluidName, .FluidType, i)
                    End If
                End With
            Next

        End If


    End Sub

    ''' <summary>
    ''' Looks for a pipe, other than the one numbered PipeNumber, whose fluid name and type match
    ''' LocalFluidObj. In settling slurry mode with variable properties and a pipe number given, a
    ''' match also needs the solids data of that pipe's project fluid to equal LocalFluidObj's.
    ''' Otherwise the first name and type match is enough.
    ''' </summary>
    Friend Function IsFluidUsedInOtherPipes(ByRef LocalFluidObj As Fluid, Optional ByRef PipeNumber As Integer = 0) As Boolean

        'CHECK IF FLUID IS USED IN A DIFFERENT PIPE.
        'Set the optional PipeNumber argument if cannot consider current pipe.
        Dim i As Integer
        Dim IsSS As Boolean = False

        IsFluidUsedInOtherPipes = False
        If IsSettlingSlurryMode() And SystemData.VariableProperties = 1 And PipeNumber > 0 Then
            'FOR SETTLING SLURRIES WHEN VARIABLE PROPERTIES ARE DEFINED WITH EACH PIPE, 
            'CHECK THAT SOLIDS INFO IS THE SAME AS WELL.
            IsSS = True
        End If
        For i = 1 To MaxPipeIndex
            If PipeObj(i).Number <> PipeNumber Then
                If PipeObj(i).FluidName = LocalFluidObj.FluidName And PipeObj(i).FluidType = LocalFluidObj.FluidType Then
                    If IsSS Then
                        ' A same-named fluid with different solids data does not count, so the
                        ' loop goes on to later pipes instead of returning.
                        IsFluidUsedInOtherPipes = Not HasSolidInfoChanged(SystemData.ProjectFluid(PipeObj(i).FluidIndex), LocalFluidObj)
                        If IsFluidUsedInOtherPipes Then Exit Function
                    Else
                        IsFluidUsedInOtherPipes = True
                        Exit Function
                    End If
                End If
            End If
        Next i


    End Function


    ''' <summary>
    ''' Fills ChempakFluid from two random-access files. The info file uses 40-byte records, five
    ''' per fluid, and the constants file uses 2-byte records, six per fluid, of which the fifth is
    ''' the active flag. Only fluids flagged 1 get text; the others keep default values. If either
    ''' file cannot be opened, an error is shown, NumChempakFluids becomes 0 and the sub exits.
    ''' </summary>
    Friend Sub LoadChempakFluidsFromDisk()

        '   THIS SUBROUTINE LOADS CHEMPAK FLUID INFO FROM DISK INTO MEMORY

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        CPConstantsFilename = PathObj(9).CurrentPath + "\" + "CP0.DTR"
        CPFluidInfoFilename = PathObj(9).CurrentPath + "\" + "CP18.DTR"

        Dim i As Integer
        Dim RecNumConstants As Long
        Dim RecNumFluids As Long
        Dim Remainder As Short
        Dim LocalMessage As String
        Dim locSysPropFilenum As Integer
        Dim locCPConstFilenum As Integer
        Dim cp_FormulaString(39) As Byte
        Dim cp_NameString1(39) As Byte
        Dim cp_NameString2(39) As Byte
        Dim cp_NameString3(39) As Byte
        Dim cp_FluidStructure(39) As Byte

        If GeneralDebugFlag = gendebugEnum.gendebugCPLoad Then WriteDebugLineToFile("In LoadChempakFluidsFromDisk", 0, "")

        If GeneralDebugFlag = gendebugEnum.gendebugCPLoad Then WriteDebugLineToFile("CPFluidInfoFilename = " & CPFluidInfoFilename, 0, "")


        'SET THE NUMBER OF FLUIDS
        NumChempakFluids = 826       'THERE ARE ALWAYS 818 FLUIDS PLUS 8 ADDITIONAL FLUIDS, BUT ONLY WITH FORMULAS AND SYNONYMS SPECIFIED - NOT PROPERTIES
        ' The array is resized before the files are opened, so a failed open still leaves a fresh
        ' array of empty entries.
        ReDim ChempakFluid(NumChempakFluids)

        If GeneralDebugFlag = gendebugEnum.gendebugCPLoad Then WriteDebugLineToFile("Opening CPFluidInfoFilename = " & CPFluidInfoFilename, 0, "")
        'OPEN RANDOM INFO STRING FILE
        locSysPropFilenum = FreeFile()
        ' Resume Next lets each FileOpen failure be read from Err.Number right after the call
        ' instead of throwing.
        On Error Resume Next
        FileOpen(locSysPropFilenum, CPFluidInfoFilename, OpenMode.Random, , , 40)
        If Err.Number > 0 Then
            LocalMessage = "Cannot find Chempak data file " & CPFluidInfoFilename & ". Chempak fluids cannot be loaded."
            ShowMessage(LocalMessage, MessageBoxButtons.OK, MessageBoxIcon.Error)
            NumChempakFluids = 0
            Exit Sub
        End If

        If GeneralDebugFlag = gendebugEnum.gendebugCPLoad Then WriteDebugLineToFile("Opening CPConstantsFilename = " & CPConstantsFilename, 0, "")
        'OPEN RANDOM INFO CONSTANTS FILE
        locCPConstFilenum = FreeFile()
        ' The record length of 2 matches the Short active flag read from this file.
        FileOpen(locCPConstFilenum, CPConstantsFilename, OpenMode.Random, , , 2)
        If Err.Number > 0 Then
            LocalMessage = "Cannot find Chempak data file " & CPConstantsFilename & ". Chempak fluids cannot be loaded."
            ShowMessage(LocalMessage, MessageBoxButtons.OK, MessageBoxIcon.Error)
            NumChempakFluids = 0
            Exit Sub
        End If
        ' Error trapping is restored before the read loop, so a failure while reading raises an
        ' exception.
        On Error GoTo 0


        For i = 1 To NumChempakFluids

            ' Random-file records are numbered from 1. For fluid 3, info records 11 to 15 are
            ' read, and the active flag comes from constants record 6*2+5 = 17.
            RecNumFluids = 5 * (i - 1)
            RecNumConstants = 6 * (i - 1)            'STEP SIZE OF 6


            FileGet(locCPConstFilenum, Remainder, RecNumConstants + 5)

            ' Only flag 1 marks an active fluid; any other value leaves the entry's strings as
            ' Nothing.
            If Remainder = 1 Then
                'ACTIVE FLUID
                FileGet(locSysPropFilenum, cp_FormulaString, RecNumFluids + 1)
                FileGet(locSysPropFilenum, cp_NameString2, RecNumFluids + 2)
                FileGet(locSysPropFilenum, cp_NameString1, RecNumFluids + 3)
                FileGet(locSysPropFilenum, cp_NameString3, RecNumFluids + 4)
                FileGet(locSysPropFilenum, cp_FluidStructure, RecNumFluids + 5)
                ' Each 40-byte record is decoded as ASCII and trimmed of surrounding whitespace
                ' padding.
                ChempakFluid(i).Formula = Encoding.ASCII.GetString(cp_FormulaString).Trim
                ChempakFluid(i).Name = Encoding.ASCII.GetString(cp_NameString2).Trim
                ChempakFluid(i).Synonym1 = Encoding.ASCII.GetString(cp_NameString1).Trim
                ChempakFluid(i).Synonym2 = Encoding.ASCII.GetString(cp_NameString3).Trim
                ChempakFluid(i).FluidStructure = Encoding.ASCII.GetString(cp_FluidStructure).Trim

                'DON'T ALLOW BLANK VALUES
                If String.IsNullOrEmpty(ChempakFluid(i).Synonym1) = True Then ChempakFluid(i).Synonym1 = "-"
                If String.IsNullOrEmpty(ChempakFluid(i).Synonym2) = True Then ChempakFluid(i).Synonym2 = "-"

            End If 'End inactive fluids
        Next

        If GeneralDebugFlag = gendebugEnum.gendebugCPLoad Then WriteDebugLineToFile("Closing files", 0, "")
        ' Both handles are closed only on the success path; the failure exits above return
        ' earlier.
        FileClose(locSysPropFilenum)
        FileClose(locCPConstFilenum)

        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub


    ''' <summary>
    ''' Builds the 6-character key prefix: "PXXXXX" for a pure fluid, or "MP"/"MC" followed by the
    ''' mixture number padded to four digits, so MixKey(1, 12) gives "MP0012". Callers append the
    ''' fluid IR, as in "PXXXXX123". A number above 9999 would widen the prefix past the six
    ''' characters the parsers below assume. An unknown type returns Nothing.
    ''' </summary>
    Friend Function MixKey(ByVal AType As Integer, Optional ByVal MixNum As Integer = 0) As String

        Select Case AType
            Case CPFLUID_PURE '= 0                        'PURE COMPONENT
                MixKey = "PX" & New String("X"c, 4)
            Case CPFLUID_MIX_PARENT ' = 1
                MixKey = "MP" & MixNum.ToString("0000")
            Case CPFLUID_MIX_CHILD '= 2
                MixKey = "MC" & MixNum.ToString("0000")
        End Select

    End Function

    ''' <summary>
    ''' Decodes the type from the first two characters. Keys shorter than two characters give -1,
    ''' and an unrecognized prefix falls through to the Integer default 0, the same value as
    ''' CPFLUID_PURE.
    ''' </summary>
    Friend Function SysPropFluidType(ByVal KeyString As String) As Integer

        Dim s As String

        If KeyString.Length < 2 Then Return -1
        s = KeyString.Substring(0, 2)

        Select Case s
            Case "PX"
                SysPropFluidType = CPFLUID_PURE
            Case "MP"
                SysPropFluidType = CPFLUID_MIX_PARENT
            Case "MC"
                SysPropFluidType = CPFLUID_MIX_CHILD
        End Select

    End Function

    ''' <summary>
    ''' Everything after the 6-character prefix is the IR, so "PXXXXX123" gives 123. A key of six
    ''' characters or fewer gives 0, and non-numeric trailing text makes CLong throw.
    ''' </summary>
    Friend Function SysPropGetIR(ByVal KeyString As String) As Long
        If Not String.IsNullOrEmpty(KeyString) AndAlso KeyString.Length > 6 Then
            Return CLong(KeyString.Substring(6))
        Else
            Return 0
        End If
    End Function


    ''' <summary>
    ''' Reads characters 2 to 5 as the mixture number, so "MP0012…" gives 12. Digits are present
    ''' there only in MP and MC keys; keys shorter than six characters give 0.
    ''' </summary>
    Friend Function SysPropGetMixNum(ByVal KeyString As String) As Integer

        If Not String.IsNullOrEmpty(KeyString) AndAlso KeyString.Length >= 6 Then
            Return CInt(KeyString.Substring(2, 4))
        Else
            Return 0
        End If

    End Function


    ''' <summary>
    ''' Returns the alias of the first project fluid or mixture component whose name matches,
    ''' searching in project fluid order, and returns the input unchanged when nothing matches.
    ''' Fluids with CPMixtureNumber 0 are matched on their own name, and mixtures are matched on
    ''' each component's name.
    ''' </summary>
    Friend Function GetFluidAlias(ByRef FullFluidName As String) As String

        Dim i As Integer, j As Integer


        GetFluidAlias = FullFluidName
        For i = 1 To SystemData.NumberOfProjectFluids
            With SystemData.ProjectFluid(i)
                If .CPMixtureNumber = 0 Then
                    If FullFluidName = .FluidName Then
                        GetFluidAlias = .FluidNameAlias
                        Exit For
                    End If
                Else
                    For j = 1 To .CPNumFluidsInMixture
                        If FullFluidName = .CPMixture(j).FluidName Then
                            GetFluidAlias = .CPMixture(j).FluidNameAlias
                            Exit Function
                        End If
                    Next
                End If
            End With
        Next


    End Function

    ''' <summary>
    ''' Removes the first project fluid that matches name and type, and the given index when one is
    ''' passed, by copying the last fluid into its slot and shrinking the array by one. For example,
    ''' with five fluids and index 2 removed, slot 2 receives fluid 5, pipes pointing at 5 are
    ''' repointed to 2, and the array becomes 0 to 4. Pipes that still point at 2 now see the moved
    ''' fluid, so callers should remove only fluids that no pipe uses.
    ''' </summary>
    Private Sub RemoveFluidFromProject(ByVal LocalFluidName As String, ByVal LocalFluidtype As Integer, Optional ByVal RemoveIndex As Integer = 0)

        'REMOVES FLUID FROM NUMBER OF PROJECT FLUIDS. CAREFUL HOW YOU USE IT, AS FLUID INDEXES MAY VARY IN UNEXPECTED WAYS
        'Set the optional RemoveIndex arg if you have it.
        Dim i As Integer, j As Integer

        For i = 1 To SystemData.NumberOfProjectFluids
            With SystemData.ProjectFluid(i)
                If .FluidName = LocalFluidName And .FluidType = LocalFluidtype Then
                    If RemoveIndex = 0 Or RemoveIndex = i Then
                        ' When the match is already the last fluid, there is nothing to move and
                        ' the slot is simply cleared below.
                        If i < SystemData.NumberOfProjectFluids Then
                            SystemData.ProjectFluid(i) = SystemData.ProjectFluid(SystemData.NumberOfProjectFluids)
                        End If

                        'UPDATE POINTERS IN PIPEOBJ FIRST
                        If IsSettlingSlurryMode() Or SystemData.VariableProperties = 1 Or SystemData.VariableProperties = 3 Then
                            If RemoveIndex > 0 Then
                                For j = 1 To MaxPipeIndex
                                    If PipeObj(j).FluidIndex = SystemData.NumberOfProjectFluids Then
                                        PipeObj(j).FluidIndex = i
                                    End If
                                Next
                            End If
                        End If

                        ' The last slot is cleared before the count drops, and ReDim Preserve then
                        ' keeps entries 0 to the new count.
                        SystemData.ProjectFluid(SystemData.NumberOfProjectFluids) = Nothing
                        SystemData.NumberOfProjectFluids = SystemData.NumberOfProjectFluids - 1
                        ReDim Preserve SystemData.ProjectFluid(SystemData.NumberOfProjectFluids)
                        ' At most one fluid is removed per call, even if several share the name
                        ' and type.
                        Exit For
                    End If
                End If
            End With
        Next

    End Sub


    ''' <summary>
    ''' The Const lets the outer Select Case list True as a case label. Only property indexes 0, 1,
    ''' 2 and 7 have text; any other index returns Nothing.
    ''' </summary>
    Friend Function GetSolidPropertyText(ByRef propIndex As Integer, Optional ByRef ShortForm As Boolean = False) As String
        Const shortText As Boolean = True
        Select Case ShortForm
            Case False
                Select Case propIndex
                    Case 0 : Return "Density"
                    Case 1 : Return "Specific Heat"
                    Case 2 : Return "Thermal Conductivity"
                    Case 7 : Return "Bulk Modulus"
                End Select
            Case shortText
                Select Case propIndex
                    Case 0 : Return "Rho"
                    Case 1 : Return "Cp"
                    Case 2 : Return "k"
                    Case 7 : Return "Ks"
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Returns False outside settling slurry mode, True when either fluid is Nothing, and otherwise
    ''' True if any solids-related field differs. Each group of checks can only set the result to
    ''' True and later groups never clear it, so the result is the OR of all groups. Values are
    ''' compared exactly, and temperature-dependent properties are evaluated at the fixed argument
    ''' 20.
    ''' </summary>
    Friend Function HasSolidInfoChanged(ByRef OriginalFluid As Fluid, ByRef NewFluid As Fluid) As Boolean

        Dim TAmbientDegC As Single 'Arbitrarily set the temperature at which we will examine the two fluids.

        If EXE_Mode Then On Error Resume Next

        HasSolidInfoChanged = False

        If Not IsSettlingSlurryMode() Then Exit Function
        If OriginalFluid Is Nothing Then
            HasSolidInfoChanged = True
            Exit Function
        End If
        If NewFluid Is Nothing Then
            HasSolidInfoChanged = True
            Exit Function
        End If
        With OriginalFluid
            TAmbientDegC = (.MaxTemp - .MinTemp) / 2 'Arbitrarily pick the middle of the temperature range to examine the solids data.

            'CHECK FIELDS ***********************************************************************************************************************
            'Check the solid source, the solid name and the solid concentration used for pipeline
            If .FluidSolidSource <> NewFluid.FluidSolidSource Then
                HasSolidInfoChanged = True
            ElseIf .FluidSolid.SolidName <> NewFluid.FluidSolid.SolidName Then
                HasSolidInfoChanged = True
            ElseIf .SolidConcentrationType <> NewFluid.SolidConcentrationType Then
                HasSolidInfoChanged = True
            ElseIf .SolidConcentration <> NewFluid.SolidConcentration Then
                HasSolidInfoChanged = True
            ElseIf .SolidConcentrationUnits <> NewFluid.SolidConcentrationUnits Then
                HasSolidInfoChanged = True
            End If

            'Check whether solid density has been revised
            If (Not .OverrideSolidDensity And Not NewFluid.OverrideSolidDensity) = 0 Then
                If .OverrideSolidDensity <> NewFluid.OverrideSolidDensity Then
                    HasSolidInfoChanged = True
                ElseIf UnitsExist(.FluidSolid.DensityUnits) = True And UnitsExist(NewFluid.FluidSolid.DensityUnits) = True Then
                    ' With units on both sides, the density values at 20 are compared first, then
                    ' the unit strings.
                    If .FluidSolid.GetDensityValue(20) <> NewFluid.FluidSolid.GetDensityValue(20) Then
                        HasSolidInfoChanged = True
                    ElseIf .FluidSolid.DensityUnits <> NewFluid.FluidSolid.DensityUnits Then
                        HasSolidInfoChanged = True
                    End If
                ElseIf .FluidSolid.DensityUnits <> NewFluid.FluidSolid.DensityUnits Then
                    HasSolidInfoChanged = True
                End If
            End If

            'Check whether the solid mesh data points are the same.
            If .FluidSolid.NumMeshPoints <> NewFluid.FluidSolid.NumMeshPoints Then
                HasSolidInfoChanged = True
            ElseIf .FluidSolid.MeshType <> NewFluid.FluidSolid.MeshType Then
                HasSolidInfoChanged = True
            ElseIf .FluidSolid.NumMeshPoints > 0 Then
                For i1 As Integer = 0 To (.FluidSolid.NumMeshPoints)
                    If .FluidSolid.MeshPct(i1) <> NewFluid.FluidSolid.MeshPct(i1) Or .FluidSolid.MeshSize(i1) <> NewFluid.FluidSolid.MeshSize(i1) Then
                        HasSolidInfoChanged = True
                        Exit For
                    End If
                Next
            End If

            'Check if the density curve fit has been revised.
            If .FluidSolid.NumDensityCurveFitConstants <> NewFluid.FluidSolid.NumDensityCurveFitConstants Then
                HasSolidInfoChanged = True
            ElseIf .FluidSolid.DensityCurveFitType <> NewFluid.FluidSolid.DensityCurveFitType Then
                HasSolidInfoChanged = True
            ElseIf .FluidSolid.NumDensityCurveFitConstants > 0 Then
                For i1 As Integer = 0 To (.FluidSolid.NumDensityCurveFitConstants)
                    If .FluidSolid.DensityConstant(i1) <> NewFluid.FluidSolid.DensityConstant(i1) Then
                        HasSolidInfoChanged = True
                        Exit For
                    End If
                Next
            End If

            'Check whether solids viscosity as specified in the FLUID.MOD screen is different
            If (Not .OverrideViscosity And Not NewFluid.OverrideViscosity) = 0 Then
                If .OverrideViscosity <> NewFluid.OverrideViscosity Then
                    HasSolidInfoChanged = True
                ElseIf UnitsExist(.NewViscosityUnits) = True And UnitsExist(NewFluid.NewViscosityUnits) = True Then
                    If .NewViscosity <> NewFluid.NewViscosity Then
                        HasSolidInfoChanged = True
                    ElseIf .NewViscosityUnits <> NewFluid.NewViscosityUnits Then
                        HasSolidInfoChanged = True
                    End If
                ElseIf .OverrideViscosity And .NewViscosityUnits <> NewFluid.NewViscosityUnits Then
                    HasSolidInfoChanged = True
                End If
            End If

            'See if the bulk modulus has been revised, and whether the original fluid from the actual solid in the fluid is different.
            If OriginalFluid.FluidSolid.BulkModulusConstant(0) <> NewFluid.FluidSolid.BulkModulusConstant(0) Then
                HasSolidInfoChanged = True
            ElseIf .OverrideSolidBulkModulus <> NewFluid.OverrideSolidBulkModulus Then
                HasSolidInfoChanged = True
            ElseIf UnitsExist(.FluidSolid.BulkModulusUnits) = True And UnitsExist(NewFluid.FluidSolid.BulkModulusUnits) = True Then
                If .FluidSolid.GetBulkModulusValue(20) <> NewFluid.FluidSolid.GetBulkModulusValue(20) Then
                    HasSolidInfoChanged = True
                ElseIf .FluidSolid.BulkModulusUnits <> NewFluid.FluidSolid.BulkModulusUnits Then
                    HasSolidInfoChanged = True
                End If
            ElseIf .FluidSolid.BulkModulusUnits <> NewFluid.FluidSolid.BulkModulusUnits Then
                HasSolidInfoChanged = True
            End If

            'Check D50, D85, D100, VoVs, M Exponent and Vsm information ******************************************************************
            If .OverrideD50 <> NewFluid.OverrideD50 Then
                HasSolidInfoChanged = True
            ElseIf .OverrideD50 And .NewD50Value <> NewFluid.NewD50Value Then
                HasSolidInfoChanged = True
            ElseIf .OverrideD50 And .NewD50Units <> NewFluid.NewD50Units Then
                HasSolidInfoChanged = True
            ElseIf Not .OverrideD50 And .FluidSolid.d50 <> NewFluid.FluidSolid.d50 Then
                HasSolidInfoChanged = True
            ElseIf Not .OverrideD50 And .FluidSolid.d50d85Units <> NewFluid.FluidSolid.d50d85Units Then
                HasSolidInfoChanged = True
            ElseIf .OverrideD85 <> NewFluid.OverrideD85 Then
                HasSolidInfoChanged = True
            ElseIf .OverrideD85 And .NewD85Value <> NewFluid.NewD85Value Then
                HasSolidInfoChanged = True
            ElseIf .OverrideD85 And .NewD85Units <> NewFluid.NewD85Units Then
                HasSolidInfoChanged = True
            ElseIf Not .OverrideD85 And .FluidSolid.d85 <> NewFluid.FluidSolid.d85 Then
                HasSolidInfoChanged = True
            ElseIf .OverrideD100 <> NewFluid.OverrideD100 Then
                HasSolidInfoChanged = True
            ElseIf .OverrideD100 And .NewD100Value <> NewFluid.NewD100Value Then
                HasSolidInfoChanged = True
            ElseIf .OverrideD100 And .NewD100Units <> NewFluid.NewD100Units Then
                HasSolidInfoChanged = True
            ElseIf Not .OverrideD100 And .FluidSolid.d100 <> NewFluid.FluidSolid.d100 Then
                HasSolidInfoChanged = True
            ElseIf .OverrideVoVs <> NewFluid.OverrideVoVs Then
                HasSolidInfoChanged = True
            ElseIf .OverrideVoVs And .NewVoVsValue <> NewFluid.NewVoVsValue Then
                HasSolidInfoChanged = True
            ElseIf Not .OverrideVoVs And .FluidSolid.VoVs <> NewFluid.FluidSolid.VoVs Then
                HasSolidInfoChanged = True
            ElseIf .OverrideMExponent <> NewFluid.OverrideMExponent Then
                HasSolidInfoChanged = True
            ElseIf .OverrideMExponent And .NewMExponentValue <> NewFluid.NewMExponentValue Then
                HasSolidInfoChanged = True
            ElseIf Not .OverrideMExponent And .FluidSolid.MExponent <> NewFluid.FluidSolid.MExponent Then
                HasSolidInfoChanged = True
            ElseIf .VsmValue <> NewFluid.VsmValue Then
                HasSolidInfoChanged = True
            ElseIf .VsmUnits <> NewFluid.VsmUnits Then
                HasSolidInfoChanged = True
            ElseIf .Mu_s <> NewFluid.Mu_s Then
                HasSolidInfoChanged = True
            End If

            'CHECKING FOR SOLID-SLIP MODEL SPECIFIC VARIABLES.
            If .SedimentationVelocityModel <> NewFluid.SedimentationVelocityModel Then
                HasSolidInfoChanged = True
            ElseIf .GradientCalcModel <> NewFluid.GradientCalcModel Then
                HasSolidInfoChanged = True
            ElseIf .ApplyApparentViscosity <> NewFluid.ApplyApparentViscosity Then
                HasSolidInfoChanged = True
            ElseIf .ApparentViscosityModel <> NewFluid.ApparentViscosityModel Then
                HasSolidInfoChanged = True
            ElseIf .ConstantApparentViscosity <> NewFluid.ConstantApparentViscosity Then
                HasSolidInfoChanged = True
            ElseIf .ConstantApparentViscosityUnits <> NewFluid.ConstantApparentViscosityUnits Then
                HasSolidInfoChanged = True
            ElseIf .ApplyHanksFriction <> NewFluid.ApplyHanksFriction Then
                HasSolidInfoChanged = True
            ElseIf .ApparentYieldStress <> NewFluid.ApparentYieldStress Then
                HasSolidInfoChanged = True
            ElseIf .ApparentYieldStressUnits <> NewFluid.ApparentYieldStressUnits Then
                HasSolidInfoChanged = True
            ElseIf .ApparentYieldStress_Pa <> NewFluid.ApparentYieldStress_Pa Then
                HasSolidInfoChanged = True
            ElseIf .ApparentViscosity_Pa_s <> NewFluid.ApparentViscosity_Pa_s Then
                HasSolidInfoChanged = True
            End If
        End With

    End Function

    ''' <summary>
    ''' Returns the first project fluid with the same name and no solids difference, or 0. FluidType
    ''' is not compared, and outside settling slurry mode HasSolidInfoChanged always reports no
    ''' change, so the first same-named fluid is returned.
    ''' </summary>
    Friend Function FindFluidIndexWithIdenticalFluidAndSolidsInfo(FluidToMatch As Fluid) As Integer

        For i1 As Integer = 1 To SystemData.NumberOfProjectFluids
            If SystemData.ProjectFluid(i1).FluidName = FluidToMatch.FluidName Then
                If HasSolidInfoChanged(SystemData.ProjectFluid(i1), FluidToMatch) = False Then
                    Return i1
                End If
            End If
        Next
        Return 0

    End Function

    ''' <summary>
    ''' True when either fluid is Nothing or when only one of them uses scale-up data; False when
    ''' neither does. When both do, material, size, material type, scale-up ID and ID units are
    ''' compared, and finally the measurement sets are compared through HasDataChanged.
    ''' </summary>
    Friend Function HasScaleupInfoChanged(ByRef OrigianlFluid As Fluid, ByRef NewFluid As Fluid) As Boolean

        If EXE_Mode Then On Error Resume Next

        HasScaleupInfoChanged = False

        If OrigianlFluid Is Nothing Then
            HasScaleupInfoChanged = True
            Exit Function
        End If
        If NewFluid Is Nothing Then
            HasScaleupInfoChanged = True
            Exit Function
        End If

        If OrigianlFluid.NSLScaleDataUsed = False And NewFluid.NSLScaleDataUsed = False Then
            'No Scaleup Data for Both Fluids. Return False
            HasScaleupInfoChanged = False
            Exit Function
        ElseIf OrigianlFluid.NSLScaleDataUsed <> NewFluid.NSLScaleDataUsed Then
            HasScaleupInfoChanged = True
            Exit Function
        Else
            With OrigianlFluid
                If .NSLScaleMaterial <> NewFluid.NSLScaleMaterial Then
                    HasScaleupInfoChanged = True
                    Exit Function
                ElseIf .NSLScaleSize <> NewFluid.NSLScaleSize Then
                    HasScaleupInfoChanged = True
                    Exit Function
                ElseIf .NSLScaleMaterialType <> NewFluid.NSLScaleMaterialType Then
                    HasScaleupInfoChanged = True
                    Exit Function
                ElseIf .NSLScaleID <> NewFluid.NSLScaleID Then
                    HasScaleupInfoChanged = True
                    Exit Function
                ElseIf .NSLScaleIDUnits <> NewFluid.NSLScaleIDUnits Then
                    HasScaleupInfoChanged = True
                    Exit Function
                ElseIf .NSLScaleData.HasDataChanged(NewFluid.NSLScaleData) Then
                    'Scale up measurements check
                    HasScaleupInfoChanged = True
                    Exit Function
                End If
            End With
        End If

    End Function

    ''' <summary>
    ''' textType 0 gives the long label and 1 the short one, in upper or lower case. Both solids
    ''' variants share the short text, and any other type or variable returns Nothing.
    ''' </summary>
    Friend Function FluidIndVarText(ByVal VarType_Renamed As Integer, Optional ByVal UpperCase As Boolean = True, Optional ByVal textType As Integer = 0) As String

        Select Case textType
            Case 0
                Select Case VarType_Renamed
                    Case 0
                        If UpperCase Then FluidIndVarText = "Temperature" Else FluidIndVarText = "temperature"
                    Case 1
                        If UpperCase Then FluidIndVarText = "Solids Concentration (Newtonian)" Else FluidIndVarText = "solids concentration (Newtonian)"
                    Case 2
                        If UpperCase Then FluidIndVarText = "Solids Concentration (Bingham Plastic)" Else FluidIndVarText = "solids concentration (Bingham Plastic)"
                End Select
            Case 1
                Select Case VarType_Renamed
                    Case 0
                        If UpperCase Then FluidIndVarText = "T" Else FluidIndVarText = "t"
                    Case 1
                        If UpperCase Then FluidIndVarText = "Solids" Else FluidIndVarText = "solids"
                    Case 2
                        If UpperCase Then FluidIndVarText = "Solids" Else FluidIndVarText = "solids"
                End Select
        End Select

    End Function


    ''' <summary>
    ''' One entry per disk fluid, filled by LoadChempakFluidsFromDisk; blank synonyms are stored as
    ''' "-".
    ''' </summary>
    Public Structure ChempakDiskFluidInfo
        Public Name As String
        Public Formula As String
        Public Synonym1 As String
        Public Synonym2 As String
        Public FluidStructure As String
    End Structure


    ''' <summary>
    ''' One mixture component. IsMixtureDifferent compares its name and fraction but not Fluid_IR,
    ''' and GetFluidAlias maps its name to FluidNameAlias.
    ''' </summary>
    Friend Class CCPMixture
        Friend Fluidname As String
        Friend FluidNameAlias As String
        Friend Fluid_IR As Long
        Friend MixtureFraction As Single
    End Class

    Friend Enum WaspSedimentationVelocityModel
        LiuDezhong = 0
        RubyZanke = 1
    End Enum

    Friend Enum WaspGradientCalcMethod
        WaspDurand = 0
        LiuDezhong = 1
        FeiXiangjun = 2
    End Enum

    Friend Enum WaspViscType
        FeiXiangjunCoal = 0
        FeiXiangjunMineral = 1
        Thomas = 2
        WaspViscUser = 3 ' a constant apparent viscosity the user gives

    End Enum

    ''' <summary>
    ''' SteamCalcProp always passes allowphaseLiquidOnly to the property calculation.
    ''' </summary>
    Friend Enum allowphaseEnum
        allowphaseAny = 0
        allowphaseLiquidOnly = 1
        allowphaseVaporOnly = 2
    End Enum

    Friend Enum phaseEnum
        'in lo .. hi order
        phaseSupercritical = -3
        phaseSuperheated = -2
        phaseSubcooled = -1
        phaseSaturatedLiquid = 0
        phaseSaturatedVapor = 1
        phaseSaturated = 2
    End Enum

    ''' <summary>
    ''' Values 1 to 10 identify known-input and saturation properties, and 12 to 18 are result
    ''' properties. stmcalcInputMax and stmcalcMax share the values 4 and 18 with stmcalcDensity and
    ''' stmcalcBulkModulus, so those values carry two names.
    ''' </summary>
    Friend Enum stmcalcPropEnum
        stmcalcPressure = 1
        stmcalcTemperature = 2
        stmcalcEnthalpy = 3
        stmcalcDensity = 4
        stmcalcSpecificVolume = 5
        stmcalcEntropy = 6
        stmcalcInternalEnergy = 7
        stmcalcQuality = 8
        stmcalcSaturatedLiquid = 9
        stmcalcSaturatedVapor = 10
        stmcalcInputMax = 4
        stmcalcPhase = 11
        '---- is ok if not on top of results ----
        stmcalcThermalConductivity = 12
        stmcalcViscosity = 13
        stmcalcCp = 14
        stmcalcCv = 15
        stmcalcSonicVelocity = 16
        stmcalcGamma = 17
        stmcalcBulkModulus = 18
        stmcalcMax = 18
    End Enum

    ''' <summary>
    ''' Indexes 0 and 9 both read as density. Indexes outside 0 to 9 return Nothing in either form.
    ''' </summary>
    Friend Function GetFluidPropertyText(ByRef propIndex As Integer, Optional ByRef ShortForm As Boolean = False) As String
        Const shortText As Boolean = True
        Select Case ShortForm
            Case False
                Select Case propIndex
                    Case 0, 9 : Return "Density"
                    Case 1 : Return "Viscosity"
                    Case 2 : Return "Specific Heat"
                    Case 3 : Return "Thermal Conductivity"
                    Case 4 : Return "Vapor Pressure"
                    Case 5 : Return "Bulk Modulus of Elasticity"
                    Case 6 : Return "Rigidity Coefficient"
                    Case 7 : Return "Yield Stress"
                    Case 8 : Return "Enthalpy"
                End Select
            Case shortText
                Select Case propIndex
                    Case 0, 9 : Return "Rho"
                    Case 1 : Return "Mu"
                    Case 2 : Return "Cp"
                    Case 3 : Return "k"
                    Case 4 : Return "Pv"
                    Case 5 : Return "K"
                    Case 6 : Return "Rig. Coef."
                    Case 7 : Return "Yld Stress"
                    Case 8 : Return "h"
                End Select

        End Select
    End Function

    Friend Function GetInternalConvectionModelText(ByRef Index As Object) As String
        ' The index is rounded through NearInteger. Anything other than 0 or 1 falls through to
        ' the same text as index 1.
        Select Case NearInteger(Index, True)
            Case 0 : Return "Dittus-Boelter"
            Case 1 : Return "Gnielinski"
        End Select

        Return "Gnielinski"
    End Function

    Friend Function GetExternalConvectionModelText(ByRef Index As Object) As String
        ' Any index other than 0, 1 or 2 gets the same text as index 0.
        Select Case NearInteger(Index, True)
            Case 0 : Return "Forced (Churchill-Bernstein)"
            Case 1 : Return "Free-Horizontal (Churchill-Chu)"
            Case 2 : Return "Free-Vertical (Churchill-Chu)"
            Case Else : Return "Forced (Churchill-Bernstein)"
        End Select
    End Function

    ''' <summary>
    ''' Asks for a search text, then collects every list item whose name or any other column
    ''' contains it, ignoring case. A fluid whose name does not match can appear once for each
    ''' matching column. Each hit stores the IR from the item's Tag, and choosing one selects the
    ''' item whose key is the pure-fluid prefix followed by that IR. ListView1 items must therefore
    ''' be keyed in the "PXXXXX" plus IR form.
    ''' </summary>
    Friend Sub SearchChempak(ByRef ListView1 As ListView)

        'THIS SUBROUTINE SEARCHES CHEMPAK FLUIDS FOR A SPECIFIED SUBSTRING AND DISPLAYS A LISTBOX OF MATCHES.

        If EXE_Mode Then On Error Resume Next

        Dim NumMatches As Integer
        Dim SearchString As String
        Dim i As Int16
        Dim j As Integer
        Dim NewFluidKey As String

        Dim LocalTextboxForm As General_Textbox_Form
        Dim FormChempak As General_Listbox_Form

        LocalTextboxForm = New General_Textbox_Form
        With LocalTextboxForm
            .Text = "Search for Fluid"
            .ShowDialog()

            ' The dialog is shown again as long as the user neither cancels nor enters text.
            Do While .DialogResult <> Windows.Forms.DialogResult.Cancel And .TXT_Name.Text = ""
                If .TXT_Name.Text = "" Then
                    Call ShowMessage("Please enter a search text.")
                End If
                Call .ShowDialog()
            Loop

            If .DialogResult = Windows.Forms.DialogResult.Cancel Then
                .Close()
                Exit Sub
            End If

            ' The search text is upper-cased once, and each item's text is upper-cased before
            ' IndexOf, which makes the match case-insensitive.
            SearchString = ToUpperRENVEVIA(.TXT_Name.Text)
            .Close()

        End With

        'NUMBER OF MATCHES
        NumMatches = 0

        'NEW FORM
        FormChempak = New General_Listbox_Form

        'SEARCH FOR SUBSTRING
        With ListView1

            'LOOP OVER ALL FLUIDS IN THE CHEMPAK LIST
            For i = 0 To CShort(.Items.Count - 1)

                'CHECK FIRST IN FLUID NAME
                If ToUpperRENVEVIA(.Items(i).Text).IndexOf(SearchString) >= 0 Then
                    ' A name match adds the item once and skips the column checks for that item.
                    NumMatches = NumMatches + 1
                    Call FormChempak.AFTListAdd(.Items(i).Text, SysPropGetIR(CStr(.Items(i).Tag)))

                    'THEN CHECK OTHER FIELDS
                Else

                    ' Columns from 1 on are checked; each matching column adds its own entry
                    ' labelled with the column text and the fluid name.
                    For j = 1 To CInt(.Columns.Count - 1)
                        If ToUpperRENVEVIA(.Items(i).SubItems(j).Text).IndexOf(ToUpperRENVEVIA(SearchString)) >= 0 Then
                            NumMatches = NumMatches + 1
                            Call FormChempak.AFTListAdd(.Items(i).SubItems(j).Text & " (" & .Items(i).Text & ")", SysPropGetIR(CStr(.Items(i).Tag)))
                        End If
                    Next

                End If
            Next i

        End With

        'DISPLAY LISTBOX OF MATCHES
        If NumMatches > 0 Then
            With FormChempak
                .ShowDialog()
                If .DialogResult = Windows.Forms.DialogResult.OK Then
                    'CONVERT SELECTED ITEM TO A PROJECT SYSTEM FLUID KEY
                    NewFluidKey = MixKey(0, 0) & ToSTR(.SelectedValue)
                    ListView1.Items(NewFluidKey).Selected = True
                    ListView1.Items(NewFluidKey).EnsureVisible()
                End If
            End With

            FormChempak.Close()

            'NO MATCHES FOUND
        Else
            Call ShowMessage("Could not find any matches to """ & SearchString & """.")
        End If

    End Sub


    ''' <summary>
    ''' Returns the display name for each state model; a model with no case returns Nothing.
    ''' </summary>
    Friend Function GetStateModelText(ByRef ParamIndex As StateModelEnum) As String

        Select Case ParamIndex
            Case StateModelEnum.StateModelZConstant
                Return "Constant Z"
            Case StateModelEnum.StateModelIdealGas
                Return "Ideal Gas"
            Case StateModelEnum.StateModelTable
                Return "Table"
            Case StateModelEnum.StateModelRedlichKwong
                Return "Redlich-Kwong"
            Case StateModelEnum.StateModelThreeParameter
                Return "Three-parameter"
            Case StateModelEnum.StateModelSteamTables
                Return "Steam Tables"
            Case StateModelEnum.StateModelChempak
                Return "RENVEVIA Chempak"
            Case StateModelEnum.StateModelRefProp
                Return "NIST REFPROP"
            Case StateModelEnum.StateModelSoaveRedlichKwong
                Return "Soave-Redlich-Kwong"
            Case StateModelEnum.StateModelPengRobinson
                Return "Peng-Robinson"
        End Select

    End Function


    ''' <summary>
    ''' Prepares the system pressure and temperature for project fluid 1 and then calls
    ''' SetSolidFractions with them. FluidTypes 2 to 4, 6 and 7 convert to psia and deg. R, using
    ''' the raw values when units are missing. Types 2 and 3 then initialize the Chempak
    ''' calculation, and 6 and 7 configure the RefProp composition arrays. Other types use a fixed
    ''' pressure of 14.7 and a temperature in the fluid's own units.
    ''' </summary>
    Friend Sub SetFluidSolidInfoOnReadin()
        Dim lclPressure As Single
        Dim lclTemperature As Single
        With SystemData

            'POSSIBILITY OF SOLIDS IN WATER SPECIES
            Select Case .ProjectFluid(1).FluidType
                Case 2 To 4, 6, 7

                    If UnitsExist(.PressureUnits) Then
                        lclPressure = ConvertPressure(.Pressure, .PressureUnits, "psia", -1)
                    Else
                        lclPressure = .Pressure
                    End If

                    If UnitsExist(.TemperatureUnits) Then
                        lclTemperature = ConvertTemperature(.Temperature, .TemperatureUnits, "deg. R")
                    Else
                        lclTemperature = .Temperature
                    End If
                    Select Case .ProjectFluid(1).FluidType
                        Case 2, 3
                            SolveMod.ChempakInitialize(1, 1, Nothing)
                        Case 6, 7
                            ' call refprop to initialize.....
                            Call RefProp.ConfigureProjectFluidCompositionArrays(0)
                    End Select
                Case Else
                    lclPressure = 14.7
                    ' The temperature is converted to the fluid's units only when the two unit
                    ' strings differ, the fluid's independent variable is type 0 and both units
                    ' exist; otherwise the system value is used unchanged.
                    If .TemperatureUnits <> .ProjectFluid(1).TemperatureUnits And .ProjectFluid(1).IndependentVariableType = 0 Then
                        If UnitsExist(.TemperatureUnits) And UnitsExist(.ProjectFluid(1).TemperatureUnits) Then
                            lclTemperature = ConvertTemperature(.Temperature, .TemperatureUnits, .ProjectFluid(1).TemperatureUnits)
                        Else
                            lclTemperature = .Temperature
                        End If
                    Else
                        lclTemperature = .Temperature
                    End If
            End Select

            ' The solid fractions are set from the pressure and temperature chosen above, after
            ' any property library for the fluid type has been initialized.
            .ProjectFluid(1).SetSolidFractions(lclPressure, lclTemperature)
        End With

    End Sub

End Module
