' Builds a readable summary of the fluid and property settings by appending localized text lines
' to a ListBox. A single procedure reads the shared SystemData state in a fixed order. It first
' writes a heading for the property model and picks a label prefix. It then walks each project
' fluid, printing a block chosen by the fluid's library type plus any added solids. Next come
' system density, viscosity, bulk modulus, vapor pressure and the viscosity model constants, and
' last any laminar and non-Newtonian correction settings. Option Compare Text makes every = and <>
' string test below case-insensitive, and one branch writes computed temperature limits back into
' SystemData.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Module Output_Mod

    ''' <summary>
    ''' The method only appends to List1 and never clears it, so the caller decides whether earlier
    ''' items stay above this block. ByRef would let the method reassign the caller's variable, but
    ''' this body only calls Items.Add on it. Labels come from LanguageObj.GetLangString lookups,
    ''' numbers go through ToSTR, and units come from GetCustomDisplayUnit.
    ''' </summary>
    Friend Sub GeneralFluidInfo_FathomImpulse(ByRef List1 As System.Windows.Forms.ListBox)
        Dim I As Integer
        Dim U As Integer
        Dim CR As Double
        Dim Tmin As Single
        Dim Tmax As Single
        ' Tf builds one correction line at a time, and ky is the prefix placed before many
        ' property labels. Both start as Nothing, and VB string concatenation treats Nothing as
        ' empty, so when no heading case assigns ky the labels simply carry no prefix.
        Dim Tf, ky As String
        ' FF counts how many entries have been joined into Tf, so a separator goes in only before
        ' the second and later entries.
        Dim FF As Integer
        Dim Fluid As Fluid
        Dim Mixture As Fluid_Mod.CCPMixture
        ' F is the suffix placed after the word "Fluid". It numbers fluids only when the project
        ' has more than one.
        Dim F As String
        Dim T As Single

        ' The blank item separates this block from whatever the list already holds.
        List1.Items.Add(" ")
        ' VariableProperties picks both the heading text and ky. A value outside 0 to 3 matches no
        ' case, adds no heading and leaves ky unset, which prints as no prefix.
        Select Case SystemData.VariableProperties
            Case 0
                ky = ""
                ' In the constant model ky stays empty, so the values printed later carry no
                ' "Default " prefix.
                List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Constant Fluid Property Model"))

            Case 1
                ' For example, VariableProperties 1 with ConstantDensity 0 sets ky to "Default ",
                ' so later lines read "Default Temperature= ...". With ConstantDensity -1 the
                ' heading gains the constant-density suffix and the labels get no prefix.
                If SystemData.ConstantDensity = -1 Then
                    ky = ""
                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Variable Fluid Property Model") & " (" & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "with Constant Density") & ")")
                Else
                    ky = "Default "
                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Variable Fluid Property Model"))
                End If

            Case 2
                ' The same -1 test as case 1 chooses between the constant-density heading with no
                ' prefix and the plain heading with the "Default " prefix.
                If SystemData.ConstantDensity = -1 Then
                    ky = ""
                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Heat Transfer with Energy Balance") & " (" & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "with Constant Density") & ")")
                Else
                    ky = "Default "
                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Heat Transfer with Energy Balance"))
                End If

            ' The multiple-fluids heading always leaves ky empty, whatever ConstantDensity holds.
            Case 3
                ky = ""
                List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Heat Transfer with Energy Balance and Multiple Fluids"))

        End Select

        ' Fluids are indexed from 1 to NumberOfProjectFluids. With zero fluids the loop body never
        ' runs, and only the heading and the system-wide summary below are written.
        For I = 1 To SystemData.NumberOfProjectFluids
            Fluid = SystemData.ProjectFluid(I)
            With Fluid
                ' For example, with three fluids, I = 2 gives F = " 2" and the line "Fluid 2:
                ' ...". A single fluid gives F = "" and "Fluid: ...".
                If SystemData.NumberOfProjectFluids = 1 Then
                    F = ""
                Else
                    F = " " & ToSTR(I)
                End If
                ' FluidType selects the library block for this fluid. Values outside 0 to 7 print
                ' nothing here, but the solids check after this Select still runs for the fluid.
                Select Case .FluidType

                    Case 0
                        List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Library") & ": " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "User Specified"))
                        ' The user-specified case prints only the trimmed alias and does not use
                        ' F, so every such fluid gets the same "Fluid= " label.
                        List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid") & "= " & .FluidNameAlias.Trim)

                    Case 1
                        List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Library") & ": AFT Standard")
                        ' Because of Option Compare Text, an alias "water" and a name "WATER"
                        ' count as equal, so only the name is shown. A blank alias also falls
                        ' through to the name-only line, because EmptyString is checked as well.
                        If .FluidNameAlias <> .FluidName And Not CommonStrings.EmptyString(.FluidNameAlias) Then
                            List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid") & F & ": " & .FluidNameAlias & " (" & .FluidName & ")")
                        Else
                            List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid") & F & ": " & .FluidName)
                        End If

                        ' Only IndependentVariableType 0 prints the fluid's data temperature
                        ' range. Any nonzero value lands in the empty first case and prints
                        ' nothing.
                        Select Case .IndependentVariableType
                            Case Is <> 0

                            Case Else
                                List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Max Fluid Temperature Data") & "= " & ToSTR(.MaxTemp) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                                List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Min Fluid Temperature Data") & "= " & ToSTR(.MinTemp) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                        End Select
                        ' System temperature lines are written only under the first fluid. Later
                        ' fluids from the same library skip them, so the system values appear
                        ' once.
                        If I = 1 Then
                            With SystemData
                                ' Each UnitsExist test picks between the value with its display
                                ' unit and a bare label ending in "= ". The bare form keeps the
                                ' line present even when units are missing.
                                If UnitsExist(.TemperatureUnits) Then
                                    ' While With SystemData is active, the fluid's variable type
                                    ' is reached through the full SystemData.ProjectFluid(I) path.
                                    ' Types 1 and 2 label the SystemData.Temperature value as
                                    ' "Solids" with the temperature display unit, and other types
                                    ' print no line.
                                    Select Case SystemData.ProjectFluid(I).IndependentVariableType
                                        Case 0
                                            List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Temperature") & "= " & ToSTR(.Temperature) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                                        Case 1, 2
                                            List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Solids") & "= " & ToSTR(.Temperature) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                                    End Select
                                Else
                                    List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Temperature") & "= ")
                                End If
                            End With
                        End If

                    Case 2
                        List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Library") & ": Chempak")
                        ' This branch relies on the alias comparison alone, with no blank-alias
                        ' test. Whenever alias and name differ, the alias is printed followed by
                        ' the name in parentheses.
                        If .FluidNameAlias <> .FluidName Then
                            List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid") & F & ": " & .FluidNameAlias & " (" & .FluidName & ")")
                        Else
                            List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid") & F & ": " & .FluidName)
                        End If
                        If I = 1 Then
                            With SystemData
                                If UnitsExist(.TemperatureUnits) Then
                                    List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Temperature") & "= " & ToSTR(.Temperature) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                                Else
                                    List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Temperature") & "= ")
                                End If
                                If UnitsExist(.PressureUnits) Then
                                    ' Pressure uses the one-argument GetCustomDisplayUnit
                                    ' overload, while temperature passes a leading category number
                                    ' before its units.
                                    List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pressure") & "= " & ToSTR(.Pressure) & " " & GetCustomDisplayUnit(.PressureUnits))
                                Else
                                    List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pressure") & "= ")
                                End If
                                ' Only InterpolationAccuracy 1 and 2 print an accuracy line. Any
                                ' other value adds nothing.
                                Select Case .InterpolationAccuracy
                                    Case 2
                                        List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "State Property Accuracy") & "= " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Standard"))
                                    Case 1
                                        List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "State Property Accuracy") & "= " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "High"))
                                End Select
                                ' Inside With SystemData, dot members refer to the system, so the
                                ' fluid's range is reached through Fluid explicitly. It is gated
                                ' on the fluid's own temperature units, not the system's.
                                If UnitsExist(Fluid.TemperatureUnits) Then
                                    List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Max Fluid Temperature Data") & "= " & ToSTR(Fluid.MaxTemp) & " " & GetCustomDisplayUnit(7, Fluid.TemperatureUnits))
                                    List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Min Fluid Temperature Data") & "= " & ToSTR(Fluid.MinTemp) & " " & GetCustomDisplayUnit(7, Fluid.TemperatureUnits))
                                End If
                            End With
                        End If

                    Case 3
                        ' In the mixture branch the fraction basis is printed before the fluid
                        ' name, even when the component count is zero. A FractionUnitsType other
                        ' than 1 or 2 prints no basis line.
                        List1.Items.Add("Fluid Library: Chempak Mixture")
                        With SystemData
                            Select Case .FractionUnitsType
                                Case 1
                                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fraction Basis for Mixture") & "= " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Mass"))
                                Case 2
                                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fraction Basis for Mixture") & "= " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Mole"))
                            End Select
                        End With

                        ' A zero component count treats the fluid like a single named fluid with
                        ' the alias rule. Otherwise a header ending in "(mixture)" is followed by
                        ' one indented line per component, numbered from 1.
                        If .CPNumFluidsInMixture = 0 Then
                            If .FluidNameAlias <> .FluidName Then
                                List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid") & F & ": " & .FluidNameAlias & " (" & .FluidName & ")")
                            Else
                                List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid") & F & ": " & .FluidName)
                            End If
                        Else
                            List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid") & F & ": " & .FluidName & " (mixture)")
                            For U = 1 To .CPNumFluidsInMixture
                                ' Each component's fraction is scaled by 100 for display. For
                                ' example, MixtureFraction 0.25 gives 100 * 0.25 = 25, printed as
                                ' "(25%)" in ToSTR's format.
                                Mixture = .CPMixture(U)
                                ' This nested With makes dot members refer to the component. After
                                ' End With the enclosing With Fluid applies again, so the For
                                ' bound .CPNumFluidsInMixture still reads from the fluid.
                                With Mixture
                                    If .FluidNameAlias <> .Fluidname Then
                                        List1.Items.Add("     " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Component") & " " & ToSTR(U) & ": " & .FluidNameAlias & " (" & .Fluidname & ") (" & ToSTR(100 * .MixtureFraction) & "%)")
                                    Else
                                        List1.Items.Add("     " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Component") & " " & ToSTR(U) & ": " & .Fluidname & " (" & ToSTR(100 * .MixtureFraction) & "%)")
                                    End If
                                End With
                            Next U
                        End If
                        ' Apart from the mixture listing, this block prints the same first-fluid
                        ' system values, accuracy line and fluid range as the single-fluid branch
                        ' above.
                        If I = 1 Then
                            With SystemData
                                If UnitsExist(.TemperatureUnits) Then
                                    List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Temperature") & "= " & ToSTR(.Temperature) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                                Else
                                    List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Temperature") & "= ")
                                End If
                                If UnitsExist(.PressureUnits) Then
                                    List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pressure") & "= " & ToSTR(.Pressure) & " " & GetCustomDisplayUnit(.PressureUnits))
                                Else
                                    List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pressure") & "= ")
                                End If
                                Select Case .InterpolationAccuracy
                                    Case 2
                                        List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "State Property Accuracy") & "= " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Standard"))
                                    Case 1
                                        List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "State Property Accuracy") & "= " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "High"))
                                End Select
                                If UnitsExist(Fluid.TemperatureUnits) Then
                                    List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Max Fluid Temperature Data") & "= " & ToSTR(Fluid.MaxTemp) & " " & GetCustomDisplayUnit(7, Fluid.TemperatureUnits))
                                    List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Min Fluid Temperature Data") & "= " & ToSTR(Fluid.MinTemp) & " " & GetCustomDisplayUnit(7, Fluid.TemperatureUnits))
                                End If
                            End With
                        End If

                    Case 4
                        ' A blank name in this branch makes the whole method return at once.
                        ' Nothing more is added: no later fluids, no solids, no system summary and
                        ' no correction lines.
                        If EmptyString(.FluidName) Then Return
                        List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Library") & ": ASME Steam/Water Tables")

                        ' This branch prints no F suffix, so multiple fluids of this type are not
                        ' numbered.
                        If .FluidNameAlias <> .FluidName Then
                            List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid") & ": " & .FluidNameAlias & " (" & .FluidName & ")")
                        Else
                            List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid") & ": " & .FluidName)
                        End If

                        ' Unlike the other library branches, this one prints system temperature
                        ' and pressure for every fluid index, not only the first.
                        With SystemData
                            If UnitsExist(.TemperatureUnits) Then
                                List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Temperature") & "= " & ToSTR(.Temperature) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                            Else
                                List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Temperature") & "= ")
                            End If
                            If UnitsExist(.PressureUnits) Then
                                List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pressure") & "= " & ToSTR(.Pressure) & " " & GetCustomDisplayUnit(.PressureUnits))
                            Else
                                List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pressure") & "= ")
                            End If
                            If UnitsExist(.TemperatureUnits) Then
                                ' The temperature limits are filled in lazily. When the stored
                                ' MaxTemp is 0, the system pressure is converted with
                                ' ConvertPressure, CalcSteamCalcTempLimits is called with
                                ' ChempakPhase and that pressure, and the Tmax and Tmin it leaves
                                ' are converted to the system temperature units and stored on the
                                ' project fluid.
                                If .ProjectFluid(I).MaxTemp = 0 Then
                                    CR = ConvertPressure(.Pressure, .PressureUnits, "", -1)
                                    CalcSteamCalcTempLimits(.ChempakPhase, CR, Tmax, Tmin)
                                    ' These assignments change shared SystemData from inside an
                                    ' output routine. Later calls find a nonzero MaxTemp and reuse
                                    ' the stored limits instead of recomputing them.
                                    .ProjectFluid(I).MaxTemp = ConvertTemperature(Tmax, "", .TemperatureUnits)
                                    .ProjectFluid(I).MinTemp = ConvertTemperature(Tmin, "", .TemperatureUnits)
                                End If
                                ' The printed range is read back from SystemData.ProjectFluid(I),
                                ' so it shows either the freshly computed limits or those stored
                                ' earlier.
                                List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Max Fluid Temperature Data") & "= " & ToSTR(.ProjectFluid(I).MaxTemp) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                                List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Min Fluid Temperature Data") & "= " & ToSTR(.ProjectFluid(I).MinTemp) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                            End If
                        End With

                    Case 5
                        ' This branch prints the bare fluid name with no alias handling, and a
                        ' temperature line only under the first fluid. Its specific heat and
                        ' thermal conductivity appear later in the summary, but only when it is
                        ' the sole project fluid.
                        List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Library") & ": Bayer Liquor")
                        List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid") & F & ": " & .FluidName)

                        If I = 1 Then
                            With SystemData
                                If UnitsExist(.TemperatureUnits) Then
                                    List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Temperature") & "= " & ToSTR(.Temperature) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                                Else
                                    List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Temperature") & "= ")
                                End If
                            End With
                        End If

                    ' Types 6 and 7 share one branch. Unlike case 3, the fraction basis is printed
                    ' only when the fluid has components.
                    Case 6, 7
                        List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Library") & ": NIST REFPROP")
                        If .CPNumFluidsInMixture > 0 Then
                            With SystemData
                                Select Case .FractionUnitsType
                                    Case 1
                                        List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fraction Basis for Mixture") & "= " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Mass"))
                                    Case 2
                                        List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fraction Basis for Mixture") & "= " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Mole"))
                                End Select
                            End With
                        End If
                        If .CPNumFluidsInMixture = 0 Then
                            If .FluidNameAlias <> .FluidName Then
                                List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid") & F & ": " & .FluidNameAlias & " (" & .FluidName & ")")
                            Else
                                List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid") & F & ": " & .FluidName)
                            End If
                        Else
                            ' The component listing follows the same rules as case 3: a
                            ' "(mixture)" header, then indented components with their fraction
                            ' times 100 as a percentage.
                            List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid") & F & ": " & .FluidName & " (mixture)")
                            For U = 1 To .CPNumFluidsInMixture
                                Mixture = .CPMixture(U)
                                With Mixture
                                    If .FluidNameAlias <> .Fluidname Then
                                        List1.Items.Add("     " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Component") & " " & ToSTR(U) & ": " & .FluidNameAlias & " (" & .Fluidname & ") (" & ToSTR(100 * .MixtureFraction) & "%)")
                                    Else
                                        List1.Items.Add("     " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Component") & " " & ToSTR(U) & ": " & .Fluidname & " (" & ToSTR(100 * .MixtureFraction) & "%)")
                                    End If
                                End With
                            Next U
                        End If
                        ' The first fluid gets temperature, pressure and the fluid's data range,
                        ' but no state property accuracy line, unlike the two branches before.
                        If I = 1 Then
                            With SystemData
                                If UnitsExist(.TemperatureUnits) Then
                                    List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Temperature") & "= " & ToSTR(.Temperature) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                                Else
                                    List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Temperature") & "= ")
                                End If
                                If UnitsExist(.PressureUnits) Then
                                    List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pressure") & "= " & ToSTR(.Pressure) & " " & GetCustomDisplayUnit(.PressureUnits))
                                Else
                                    List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pressure") & "= ")
                                End If
                                If UnitsExist(Fluid.TemperatureUnits) Then
                                    List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Max Fluid Temperature Data") & "= " & ToSTR(Fluid.MaxTemp) & " " & GetCustomDisplayUnit(7, Fluid.TemperatureUnits))
                                    List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Min Fluid Temperature Data") & "= " & ToSTR(Fluid.MinTemp) & " " & GetCustomDisplayUnit(7, Fluid.TemperatureUnits))
                                End If
                            End With
                        End If
                End Select

                ' The solids block runs for every fluid after its library block, whatever the
                ' FluidType, but only when NumSolidsAdded is positive.
                If Fluid.NumSolidsAdded > 0 Then
                    ' A blank solid name is reported as user specified. Otherwise the name goes
                    ' through CommonStrings.AddFluidComma before display.
                    If Fluid.FluidSolid.SolidName = "" Then
                        List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Solid Name ") & "= " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "User Specified"))
                    Else
                        List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Solid Name ") & "= " & CommonStrings.AddFluidComma(Fluid.FluidSolid.SolidName, True))
                    End If
                    With Fluid
                        ' The concentration type chooses the descriptive suffix. The first three
                        ' types append a display unit built from the stored concentration units,
                        ' the solids ratio type uses a fixed label instead of a unit, and any
                        ' other type prints no concentration line.
                        Select Case Fluid.SolidConcentrationType
                            Case Fluid.conctypeEnum.conctypeGramsPerLiter
                                List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Solid Concentration") & "= " & ToSTR(Fluid.SolidConcentration) & " " & GetCustomDisplayUnit(22, Fluid.SolidConcentrationUnits) & " (" & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Grams per Liter of Mixture") & ")")
                            Case Fluid.conctypeEnum.conctypeVolFraction
                                List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Solid Concentration") & "= " & ToSTR(Fluid.SolidConcentration) & " " & GetCustomDisplayUnit(22, Fluid.SolidConcentrationUnits) & " (" & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Volume Fraction") & ")")
                            Case Fluid.conctypeEnum.conctypeMassFraction
                                List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Solid Concentration") & "= " & ToSTR(Fluid.SolidConcentration) & " " & GetCustomDisplayUnit(22, Fluid.SolidConcentrationUnits) & " (" & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Mass Fraction") & ")")
                            Case Fluid.conctypeEnum.conctypeSolidsRatio
                                List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Solid Concentration") & "= " & ToSTR(Fluid.SolidConcentration) & " " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Solid Ratio"))
                        End Select

                        ' The viscosity override line needs a nonzero OverrideViscosity. Because
                        ' it sits inside the solids block, fluids without added solids never show
                        ' it.
                        If Fluid.OverrideViscosity <> 0 Then
                            List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity Override") & "= " & ToSTR(Fluid.NewViscosity) & " " & GetCustomDisplayUnit(19, Fluid.NewViscosityUnits))
                        End If
                    End With
                End If

                If SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling Then
                End If

            End With
        Next I

        ' With DemoType 2, density is always printed with its value and units and the demo note
        ' appended. That path skips both the UnitsExist test and the ky prefix.
        If DemoType <> 2 Then
            If UnitsExist(SystemData.DensityUnits) Then
                List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Density") & "= " & ToSTR(SystemData.Density) & " " & GetCustomDisplayUnit(8, SystemData.DensityUnits))
            Else
                List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Density") & "= " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Unspecified"))
            End If
        Else
            List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Density") & "= " & ToSTR(SystemData.Density) & " " & GetCustomDisplayUnit(8, SystemData.DensityUnits) & " (" & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fixed for Demo Option 2") & ")")
        End If
        ' Viscosity, bulk modulus and vapor pressure share one pattern: the value with its unit
        ' when UnitsExist holds, otherwise the localized "Unspecified". Each line carries the ky
        ' prefix.
        If UnitsExist(SystemData.ViscosityUnits) Then
            List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity") & "= " & ToSTR(SystemData.Viscosity) & " " & GetCustomDisplayUnit(19, SystemData.ViscosityUnits))
        Else
            List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity") & "= " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Unspecified"))
        End If
        If UnitsExist(SystemData.BulkModulusUnits) Then
            List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Bulk Modulus") & "= " & ToSTR(SystemData.BulkModulus) & " " & GetCustomDisplayUnit(SystemData.BulkModulusUnits))
        Else
            List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Bulk Modulus") & "= " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Unspecified"))
        End If
        If UnitsExist(SystemData.VaporPressureUnits) Then
            List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Vapor Pressure") & "= " & ToSTR(SystemData.VaporPressure) & " " & GetCustomDisplayUnit(SystemData.VaporPressureUnits))
        Else
            List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Vapor Pressure") & "= " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Unspecified"))
        End If
        ' Specific heat and thermal conductivity are listed only when there is exactly one project
        ' fluid, its entry is not Nothing, and its FluidType is 5. The nested Ifs keep FluidType
        ' from being read on a Nothing entry.
        If SystemData.NumberOfProjectFluids = 1 Then
            If SystemData.ProjectFluid(1) IsNot Nothing Then
                If SystemData.ProjectFluid(1).FluidType = 5 Then
                    With SystemData
                        If UnitsExist(.TemperatureUnits) Then
                            ' The system temperature is converted to "deg. C" first, so both
                            ' getters receive T in those units whatever the display units are. The
                            ' same True flag is passed to both calls.
                            T = ConvertTemperature(.Temperature, .TemperatureUnits, "deg. C")
                            List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Specific Heat") & "= " & ToSTR(SystemData.ProjectFluid(1).GetSpecificHeatValue(T, True)) & " " & GetCustomDisplayUnit(16, SystemData.ProjectFluid(1).SpecificHeatUnits))
                            List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Thermal Conductivity") & "= " & ToSTR(SystemData.ProjectFluid(1).GetThermalConductivityValue(T, True)) & " " & GetCustomDisplayUnit(15, SystemData.ProjectFluid(1).ThermalConductivityUnits))
                        Else
                            List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Specific Heat") & "= " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Unspecified"))
                            List1.Items.Add(ky & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Thermal Conductivity") & "= " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Unspecified"))
                        End If
                    End With
                End If
            End If
        End If

        ' The viscosity model block prints the model name from GetViscText for models 0 to 5 and 7
        ' to 9. Models 1 and 2 add pulp type and consistency, models 3, 4 and 8 add their
        ' constants, and model 6 or any other value prints nothing.
        With SystemData.ViscosityData
            Select Case .Model
                Case 0
                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity Model") & "= " & .GetViscText(0))
                Case 1
                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity Model") & "= " & .GetViscText(1))
                    ' Models 1 and 2 look up PulpType in different text tables, StockTextDuffy and
                    ' StockTextBH. The same PulpType index can therefore read differently under
                    ' each model.
                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pulp Type") & "= " & .StockTextDuffy(.PulpType))
                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pulp Consistency (% oven dried)") & "= " & ToSTR(.Value(1)))
                    ' A negative Value(2) means the safety factor is automatic, based on
                    ' temperature. Zero or above is printed as the number itself.
                    If .Value(2) < 0 Then
                        List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Correction Safety Factor") & "= " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Automatic based on temperature"))
                    Else
                        List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Correction Safety Factor") & "= " & ToSTR(.Value(2)))
                    End If
                Case 2
                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity Model") & "= " & .GetViscText(2))
                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pulp Type") & "= " & .StockTextBH(.PulpType))
                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pulp Consistency (% oven dried)") & "= " & ToSTR(.Value(1)))
                Case 3
                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity Model") & "= " & .GetViscText(3))
                    ' K takes its unit from ViscosityConstantUnits(1), while n is printed without
                    ' a unit.
                    List1.Items.Add("K= " & ToSTR(.Value(1)) & " " & .ViscosityConstantUnits(1))
                    List1.Items.Add("n= " & ToSTR(.Value(2)))
                Case 4
                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity Model") & "= " & .GetViscText(4))
                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Plastic Viscosity (µp)") & "= " & ToSTR(.Value(1)) & " " & .ViscosityConstantUnits(1))
                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Yield Stress (τo)") & "= " & ToSTR(.Value(2)) & " " & .ViscosityConstantUnits(2))
                Case 5
                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity Model") & "= " & .GetViscText(5))
                Case 9
                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity Model") & "= " & .GetViscText(9))
                Case 7
                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity Model") & "= " & .GetViscText(7))
                Case 8
                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity Model") & "= " & .GetViscText(8))
                    ' Model 8 reads the yield stress from Value(3) but shows it with unit entry 2.
                    ' K comes from Value(1) with unit entry 1 and n from Value(2), so its index
                    ' order differs from model 4.
                    List1.Items.Add(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Yield Stress (τo)") & "= " & ToSTR(.Value(3)) & " " & .ViscosityConstantUnits(2))
                    List1.Items.Add("K= " & ToSTR(.Value(1)) & " " & .ViscosityConstantUnits(1))
                    List1.Items.Add("n= " & ToSTR(.Value(2)))
            End Select
        End With

        ' The correction section appears only when KCorrectForNonnewtonianApplied is set.
        ' Otherwise the method ends after the viscosity model.
        If SystemData.KCorrectForNonnewtonianApplied Then
            ' The method line combines the correction type with two flags, ATKFMethod and
            ' UseATKFInTurbulent, giving four possible ATKF texts. If the type matches neither
            ' case, Tf is still Nothing and the IsNullOrEmpty test skips the line.
            Select Case SystemData.KCorrectForNonnewtonianMethod
                Case ComponentData.kcorrectTypeEnum.kcorrectATKF
                    Tf = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Laminar and non-Newtonian corection method") & ": "
                    If SystemData.ATKFMethod = ComponentData.ATKFMethodEnum.atkfOriginal Then
                        If SystemData.UseATKFInTurbulent Then
                            Tf &= LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Original Adjusted Turbulent K Factor Method (ATKF) in both Laminar and Turbulent Regions")
                        Else
                            Tf &= LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Original Adjusted Turbulent K Factor Method (ATKF) in the Laminar Region")
                        End If
                    Else
                        If SystemData.UseATKFInTurbulent Then
                            Tf &= LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Adjusted Turbulent K Factor Method (ATKF) in both Laminar and Turbulent Regions")
                        Else
                            Tf &= LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Adjusted Turbulent K Factor Method (ATKF) in the Laminar Region")
                        End If
                    End If
                Case ComponentData.kcorrectTypeEnum.kcorrectPipeFriction
                    Tf = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Laminar and non-Newtonian corection method") & ": " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Non-Newtonian to Newtonian Pipe Friction Ratio Multiplier")
            End Select
            If Not String.IsNullOrEmpty(Tf) Then List1.Items.Add(Tf)

            ' Tf is reassigned here, so the method text above never carries into this line.
            Tf = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Apply laminar and non-Newtonian correction to") & ": "
            FF = 0
            ' Positions 1 to 4 of KCorrectForNonnewtonian each name one kind of loss, and the
            ' GetBit result is used directly as the condition. For example, if positions 1 and 3
            ' are set, FF becomes 1 and then 2, and the comma goes only before the second name:
            ' "...: Pipe Fittings & Losses, Junction Special Losses".
            For I = 1 To 4
                If GetBit(I, SystemData.KCorrectForNonnewtonian) Then
                    FF = FF + 1
                    If FF > 1 Then Tf = Tf & ", "
                    Select Case I
                        Case 1
                            Tf = Tf & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pipe Fittings & Losses")
                        Case 2
                            Tf = Tf & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Junction K factors")
                        Case 3
                            Tf = Tf & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Junction Special Losses")
                        Case 4
                            Tf = Tf & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Junction Polynomials")
                    End Select
                End If
            Next I
            ' When no position was set, FF is still 0 and the localized "None" is appended, so the
            ' line never ends in a bare colon.
            If FF = 0 Then
                List1.Items.Add(Tf & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "None"))
            Else
                List1.Items.Add(Tf)
            End If
            ' The same join pattern lists junction types 1 to 29 from
            ' KCorrectForNonnewtonianJctsUsed. Here a position counts only when GetBit returns
            ' exactly 1, and each one adds JunctionTypeText(I).
            Tf = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Corrections applied to the following junctions") & ": "
            FF = 0
            For I = 1 To 29
                If GetBit(I, SystemData.KCorrectForNonnewtonianJctsUsed) = 1 Then
                    FF = FF + 1
                    If FF > 1 Then Tf = Tf & ", "
                    Tf = Tf & ComponentData.JunctionTypeText(I)
                End If
            Next I
            ' As above, an empty selection prints "None" instead of an empty list after the colon.
            If FF = 0 Then
                List1.Items.Add(Tf & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "None"))
            Else
                List1.Items.Add(Tf)
            End If
        End If

    End Sub

End Module
