' Builds the human-readable text for one system property parameter from the fields of the
' SystemProperties structure, the project fluid list and the viscosity model data. Callers pass a
' SystemPropertyParameterID, and a single Select Case picks the branch that formats that
' parameter. Most branches return a String whose lines are joined with vbCrLf. Some branches
' return a Tuple(Of String, RawDataSet) so that a table can be shown beside the text; this happens
' for rheological data and for the elevation/pressure table. Numeric option codes map to fixed
' labels, and values that are not set show as "Undefined" or "N/A". The solid and slurry branches
' read only the first project fluid.
Imports GENERAL_REFERENCES
Imports System.IO
Imports System.Xml.Serialization
Imports CodeBase.View
Imports System.ComponentModel
Imports System.Math
Imports System.Runtime.InteropServices


Partial Module ComponentData

    Partial Structure SystemProperties

        '= Project fluid properties

        ' 2 = Heat Transfer With Energy Balance (Single Fluid), 3 = Heat Transfer With Energy Balance (Multiple Fluids)

        '= Solution Options / NonNewtonian To Newtonian Corrections:

        Friend Function GetSystemPropertyParameterValue(SysPropID As SystemPropertyParameterID) As Object
            ' Typed as Object because a branch may leave a String here, return a Tuple directly,
            ' or leave Nothing. Nothing is what the two empty cases and any unmatched ID produce.
            Dim result As Object = Nothing
            ' These three builders are declared at function scope because their branches may leave
            ' them unset. VB's & operator treats Nothing as an empty string, so later
            ' concatenation onto them still works.
            Dim modelText As String = Nothing
            Dim solidText As String = Nothing
            Dim slurryText As String = Nothing

            Select Case SysPropID

                ' Joins the names of fluids 1 through NumberOfProjectFluids. The list is 1-based,
                ' and the separator is skipped for the first entry, so two fluids named A and B
                ' give "A, B". With zero fluids the loop does not run and an empty string is
                ' returned.
                Case SystemPropertyParameterID.SysPropIDFluidName
                    Dim fluidNames As String = ""
                    For fluidIndex As Integer = 1 To NumberOfProjectFluids
                        If fluidIndex <> 1 Then fluidNames &= ", "
                        fluidNames &= ProjectFluid(fluidIndex).FluidName
                    Next
                    result = fluidNames

                ' Lists a source label per project fluid, in the same order and with the same
                ' separator as the fluid-name branch. A FluidType code with no Case appends
                ' nothing, but its separator is still added.
                Case SystemPropertyParameterID.SysPropIDFluidDB
                    Dim fluidSources As String = ""
                    For fluidIndex As Integer = 1 To NumberOfProjectFluids
                        If fluidIndex <> 1 Then fluidSources &= ", "
                        Select Case ProjectFluid(fluidIndex).FluidType
                            Case 0
                                fluidSources &= "User Specified"
                            Case 1
                                ' Type 1 is reported as "User Library" only when the name resolves
                                ' to a nonzero custom-fluid index and that entry's DBSourceNum is
                                ' not 1. An index of 0 or a DBSourceNum of 1 falls to the standard
                                ' label.
                                If DBCustom_Mod.GetCustomFluidIndex(ProjectFluid(fluidIndex).FluidName) <> 0 AndAlso CustomFluidObj(DBCustom_Mod.GetCustomFluidIndex(ProjectFluid(fluidIndex).FluidName)).DBSourceNum <> 1 Then
                                    fluidSources &= "User Library"
                                Else
                                    fluidSources &= "RENVEVIA Standard"
                                End If
                            Case 2, 3
                                ' Codes 2/3 and 6/7 add " (mixture)" only when more than one
                                ' component makes up the fluid. A single-component fluid shows the
                                ' bare library name.
                                fluidSources = fluidSources & "Chempak" & If(ProjectFluid(fluidIndex).CPNumFluidsInMixture > 1, " (mixture)", "")
                            Case 4
                                fluidSources &= "ASME Steam Tables"
                            Case 5
                                fluidSources &= "Bayer Liquor"
                            Case 6, 7
                                fluidSources = fluidSources & "NIST REFPROP" & If(ProjectFluid(fluidIndex).CPNumFluidsInMixture > 1, " (mixture)", "")
                        End Select
                    Next
                    result = fluidSources

                ' These two IDs have no body, so the result stays Nothing for them.
                Case SystemPropertyParameterID.SysPropIDEquationOfState

                Case SystemPropertyParameterID.SysPropIDEnthalpyModel

                ' Each physical property prints its value with units when UnitsExist accepts the
                ' unit string, otherwise "N/A". Only the first line has no leading vbCrLf, so the
                ' output always has six property lines.
                Case SystemPropertyParameterID.SysPropIDFluidProps
                    Dim propsText As String = ""
                    If CommonStrings.UnitsExist(PressureUnits) Then
                        propsText = propsText & "Pressure = " & Pressure & " " & PressureUnits
                    Else
                        propsText &= "Pressure = N/A"
                    End If
                    If CommonStrings.UnitsExist(TemperatureUnits) Then
                        propsText = propsText & vbCrLf & "Temperature = " & Temperature & " " & TemperatureUnits
                    Else
                        propsText &= vbCrLf & "Temperature = N/A"
                    End If
                    If CommonStrings.UnitsExist(DensityUnits) Then
                        propsText = propsText & vbCrLf & "Density = " & Density & " " & DensityUnits
                    Else
                        propsText &= vbCrLf & "Density = N/A"
                    End If
                    If CommonStrings.UnitsExist(ViscosityUnits) Then
                        propsText = propsText & vbCrLf & "Dynamic Viscosity = " & Viscosity & " " & ViscosityUnits
                    Else
                        propsText &= vbCrLf & "Dynamic Viscosity = N/A"
                    End If
                    If CommonStrings.UnitsExist(BulkModulusUnits) Then
                        propsText = propsText & vbCrLf & "Bulk Modulus = " & BulkModulus & " " & BulkModulusUnits
                    Else
                        propsText &= vbCrLf & "Bulk Modulus = N/A"
                    End If
                    If CommonStrings.UnitsExist(VaporPressureUnits) Then
                        propsText = propsText & vbCrLf & "Vapor Pressure = " & VaporPressure & " " & VaporPressureUnits
                    Else
                        propsText &= vbCrLf & "Vapor Pressure = N/A"
                    End If
                    ' Appends the property-handling mode. Codes 2 and 3 are the energy-balance
                    ' options. Any value outside 0–3 appends no line.
                    Select Case VariableProperties
                        Case 0
                            propsText &= vbCrLf & "Constant Fluid Properties"
                        Case 1
                            propsText &= vbCrLf & "Variable Fluid Properties"
                        Case 2
                            propsText &= vbCrLf & "Heat Transfer With Energy Balance (Single Fluid)"
                        Case 3
                            propsText &= vbCrLf & "Heat Transfer With Energy Balance (Multiple Fluids)"
                    End Select
                    result = propsText

                Case SystemPropertyParameterID.SysPropIDFluidAccuracy
                    Dim accuracyText As String = ""
                    ' The mixture fraction-basis line appears only for DatabaseSource 2, 3, 6 or
                    ' 7. In every other case the text begins with the vbCrLf of the next line.
                    If DatabaseSource = 2 Or DatabaseSource = 3 Or DatabaseSource = 6 Or DatabaseSource = 7 Then
                        accuracyText &= "Fraction Basis for Mixtures = Mass"
                    End If
                    ' For each of the three accuracy settings, only the value 2 means Standard;
                    ' every other value, including 0, prints High.
                    If InterpolationAccuracy = 2 Then
                        accuracyText &= vbCrLf & "State Properties = Standard"
                    Else
                        accuracyText &= vbCrLf & "State Properties = High"
                    End If
                    If SonicSpeedAccuracy = 2 Then
                        accuracyText &= vbCrLf & "Sonic Velocity = Standard"
                    Else
                        accuracyText &= vbCrLf & "Sonic Velocity = High"
                    End If
                    If GammaAccuracy = 2 Then
                        accuracyText &= vbCrLf & "Specific Heat Ratio = Standard"
                    Else
                        accuracyText &= vbCrLf & "Specific Heat Ratio = High"
                    End If
                    ' GammaSource 0 means the library value is used. Any other value reports the
                    ' user ratio held in GammaUser, for example "User (1.4)".
                    If GammaSource = 0 Then
                        accuracyText &= vbCrLf & "Specific Heat Ratio Source = Library"
                    Else
                        accuracyText = accuracyText & vbCrLf & "Specific Heat Ratio Source = User (" & GammaUser & ")"
                    End If
                    result = accuracyText

                ' Chooses the description by ViscosityData.ModelType. Each model either stores
                ' text in modelText or returns early with a Tuple when rheological table data is
                ' in use. A ModelType with no Case leaves modelText as Nothing.
                Case SystemPropertyParameterID.SysPropIDViscosityModel
                    Select Case ViscosityData.ModelType
                        Case 0
                            modelText = "Newtonian"
                        Case 1
                            modelText = "Paper Stock - Duffy"
                            ' The pulp type indexes the Duffy stock-name list. ViscosityData(1)
                            ' holds the consistency, and ViscosityData(2) holds the correction
                            ' factor.
                            modelText = modelText & vbCrLf & "Type = " & ViscosityData.StockTextDuffy(ViscosityData.PulpType)
                            modelText = modelText & vbCrLf & "Pulp Consistency = " & ViscosityData(1)
                            ' A negative correction factor means it is computed automatically.
                            ' CObj gives both operands of If a common Object type, so a string and
                            ' a number can be mixed.
                            modelText &= vbCrLf & "Correction Factor = " & If(ViscosityData(2) < 0, "Automatic", CObj(ViscosityData(2)))
                        Case 2
                            modelText = "Paper Stock - Brecht & Heller"
                            modelText = modelText & vbCrLf & "Type = " & ViscosityData.StockTextBH(ViscosityData.PulpType)
                            modelText = modelText & vbCrLf & "Pulp Consistency = " & ViscosityData(1)
                        Case 3
                            modelText = "Power Law"
                            ' NSLDataUsed nonzero means K and n come from a rheological data
                            ' table, not from user entry. The same flag also decides whether a
                            ' data type line is meaningful.
                            If ViscosityData.NSLDataUsed <> 0 Then
                                modelText &= vbCrLf & "Constants Source = Rheological Data - Table"
                            Else
                                modelText &= vbCrLf & "Constants Source = User Entered"
                            End If
                            If ViscosityData.NSLDataUsed <> 0 Then
                                ' NSLRawDataType 1 marks rheometer shear-rate data; every other
                                ' value is reported as tube-flow 8V/D data.
                                If ViscosityData.NSLRawDataType = 1 Then
                                    modelText &= vbCrLf & "Rheological Data Type = Shear Rheometer (du/dy)"
                                Else
                                    modelText &= vbCrLf & "Rheological Data Type = Tube Flow (8V/D)"
                                End If
                            Else
                                modelText &= vbCrLf & "Rheological Data Type = N/A"
                            End If
                            ' K is shown only when units for constant 1 exist. The exponent n
                            ' (ViscosityData(2)) is shown only when positive, so a zero or
                            ' negative n is silently omitted.
                            If CommonStrings.UnitsExist(ViscosityData.ViscosityConstantUnits(1)) Then modelText = modelText & vbCrLf & "K = " & ViscosityData(1) & " " & ViscosityData.ViscosityConstantUnits(1)
                            If ViscosityData(2) > 0 Then modelText = modelText & vbCrLf & "n = " & ViscosityData(2)
                            ' When table data drives the constants, the text is returned together
                            ' with the table rather than through result. The header list is
                            ' cleared first so that repeated calls always leave exactly three
                            ' headers: a blank first column, then shear rate and shear stress. The
                            ' curve type is set to polynomial before the table is handed out.
                            If ViscosityData.NSLDataUsed <> 0 Then
                                Dim rheologyData As RawDataSet = ViscosityData.NSLData
                                rheologyData.HeaderColumnNames.Clear()
                                rheologyData.HeaderColumnNames.Add("")
                                rheologyData.HeaderColumnNames.Add("Shear Rate")
                                rheologyData.HeaderColumnNames.Add("Shear Stress")
                                rheologyData.CurveType = GlobalDeclarations.curvefittypeEnums.curvefittypePolynomial
                                Return Tuple.Create(Of String, RawDataSet)(modelText, rheologyData)
                            End If
                        Case 4
                            ' Bingham plastic follows the Power Law pattern. Here ViscosityData(1)
                            ' is the plastic viscosity and ViscosityData(2) is the yield stress,
                            ' each shown only when its own units exist.
                            modelText = "Bingham Plastic"
                            If ViscosityData.NSLDataUsed <> 0 Then
                                modelText &= vbCrLf & "Constants Source = Rheological Data - Table"
                            Else
                                modelText &= vbCrLf & "Constants Source = User Entered"
                            End If
                            If ViscosityData.NSLDataUsed <> 0 Then
                                If ViscosityData.NSLRawDataType = 1 Then
                                    modelText &= vbCrLf & "Rheological Data Type = Shear Rheometer (du/dy)"
                                Else
                                    modelText &= vbCrLf & "Rheological Data Type = Tube Flow (8V/D)"
                                End If
                            Else
                                modelText &= vbCrLf & "Rheological Data Type = N/A"
                            End If
                            If CommonStrings.UnitsExist(ViscosityData.ViscosityConstantUnits(1)) Then modelText = modelText & vbCrLf & "µp = " & ViscosityData(1) & " " & ViscosityData.ViscosityConstantUnits(1)
                            If CommonStrings.UnitsExist(ViscosityData.ViscosityConstantUnits(2)) Then modelText = modelText & vbCrLf & "τo = " & ViscosityData(2) & " " & ViscosityData.ViscosityConstantUnits(2)
                            If ViscosityData.NSLDataUsed <> 0 Then
                                Dim rheologyData As RawDataSet = ViscosityData.NSLData
                                rheologyData.HeaderColumnNames.Clear()
                                rheologyData.HeaderColumnNames.Add("")
                                rheologyData.HeaderColumnNames.Add("Shear Rate")
                                rheologyData.HeaderColumnNames.Add("Shear Stress")
                                rheologyData.CurveType = GlobalDeclarations.curvefittypeEnums.curvefittypePolynomial
                                Return Tuple.Create(Of String, RawDataSet)(modelText, rheologyData)
                            End If
                        Case 5
                            ' This model returns its label at once as a plain String and skips the
                            ' shared assignment to result. Callers get the same type they would
                            ' otherwise get.
                            Return "Settling Slurry - Wilson, Addie, Clift"
                        Case 6
                            modelText = "Homogeneous Scale-up"
                        Case 7
                            modelText = "Settling Slurry - SRC 2-Layer"
                        Case 8
                            ' Herschel-Bulkley uses three constants. K is index 1 and n is index
                            ' 2, printed only if positive. The yield stress is read from index 3,
                            ' but its display is gated on, and labelled with, the units of
                            ' constant 2. No rheological data type line is written for this model.
                            modelText = "Herschel-Bulkley"
                            If ViscosityData.NSLDataUsed <> 0 Then
                                modelText &= vbCrLf & "Constants Source = Rheological Data - Table"
                            Else
                                modelText &= vbCrLf & "Constants Source = User Entered"
                            End If
                            If CommonStrings.UnitsExist(ViscosityData.ViscosityConstantUnits(1)) Then modelText = modelText & vbCrLf & "K = " & ViscosityData(1) & " " & ViscosityData.ViscosityConstantUnits(1)
                            If ViscosityData(2) > 0 Then modelText = modelText & vbCrLf & "n = " & ViscosityData(2)
                            If CommonStrings.UnitsExist(ViscosityData.ViscosityConstantUnits(2)) Then modelText = modelText & vbCrLf & "τo = " & ViscosityData(3) & " " & ViscosityData.ViscosityConstantUnits(2)
                            If ViscosityData.NSLDataUsed <> 0 Then
                                Dim rheologyData As RawDataSet = ViscosityData.NSLData
                                rheologyData.HeaderColumnNames.Clear()
                                rheologyData.HeaderColumnNames.Add("")
                                rheologyData.HeaderColumnNames.Add("Shear Rate")
                                rheologyData.HeaderColumnNames.Add("Shear Stress")
                                rheologyData.CurveType = GlobalDeclarations.curvefittypeEnums.curvefittypePolynomial
                                Return Tuple.Create(Of String, RawDataSet)(modelText, rheologyData)
                            End If
                        Case 9
                            modelText = "Settling Slurry - 4-Component Model"
                        Case 10
                            modelText = "Settling Slurry - Wasp-Durand Heterogeneous Model"
                    End Select
                    result = modelText

                ' Describes the solids carried by the first project fluid only. Exit Select jumps
                ' straight to the final Return with result already set, bypassing the assignment
                ' of solidText.
                Case SystemPropertyParameterID.sysPropIDSolidDefinition
                    If NumberOfProjectFluids > 0 Then
                        With ProjectFluid(1)
                            ' With no solids added, the text depends on the solid source. A source
                            ' of None is a deliberate "No Solids Added", while any other source
                            ' without solids reports "Undefined".
                            If .NumSolidsAdded = 0 Then
                                If .FluidSolidSource = GlobalDeclarations.solidsourceEnum.solidsourceNone Then
                                    result = "No Solids Added"
                                    Exit Select
                                End If
                                result = "Undefined"
                                Exit Select
                            End If
                            ' The header line names the solid's origin. For a source that is
                            ' neither user nor database, solidText stays Nothing and the later
                            ' lines start the text.
                            If .FluidSolidSource = GlobalDeclarations.solidsourceEnum.solidsourceUser Then
                                solidText = "User Solid: " & vbCrLf
                            ElseIf .FluidSolidSource = GlobalDeclarations.solidsourceEnum.solidsourceDatabase Then
                                solidText = "Library Solid: " & vbCrLf
                            End If
                            ' The stratification exponent and terminal-velocity lines apply only
                            ' to model 5, the Wilson, Addie, Clift settling slurry. Models 9 and
                            ' 10 report particle size information instead.
                            If ViscosityData.ModelType = 5 Then
                                ' MExponent carries a three-way meaning. A value below the
                                ' threshold returned by GetSpecialOutputFlags(0, True) is
                                ' Undefined. Otherwise a value below -0.5 means it is calculated,
                                ' and anything else is printed as the exponent.
                                If .FluidSolid.MExponent < Common_Mod.GetSpecialOutputFlags(0, True) Then
                                    solidText &= "M (Stratification Ratio Exponent) = Undefined" & vbCrLf
                                ElseIf .FluidSolid.MExponent < -0.5 Then
                                    solidText &= "M (Stratification Ratio Exponent) = Calculated" & vbCrLf
                                Else
                                    solidText = solidText & "M (Stratification Ratio Exponent) = " & .FluidSolid.MExponent & vbCrLf
                                End If
                                ' The sign of VoVs selects which parameter is stored. A positive
                                ' value is the velocity ratio Xi, and a negative value is a shape
                                ' factor printed as its magnitude, so -0.8 shows "Shape Factor (K)
                                ' = 0.8". Zero is Undefined.
                                If .FluidSolid.VoVs > 0 Then
                                    solidText = solidText & "Terminal Velocity Parameter: Vt/Vts (Xi) = " & .FluidSolid.VoVs & vbCrLf
                                ElseIf .FluidSolid.VoVs < 0 Then
                                    solidText = solidText & "Terminal Velocity Parameter: Shape Factor (K) = " & Math.Abs(.FluidSolid.VoVs) & vbCrLf
                                Else
                                    solidText &= "Terminal Velocity Parameter: Undefined" & vbCrLf
                                End If
                            End If
                            If ViscosityData.ModelType = 5 Then
                                ' The d50 and d85 sizes share one unit code, d50d85Units, resolved
                                ' through GetCustomDisplayUnit with category 0. A size of zero or
                                ' less prints as Undefined.
                                If .FluidSolid.d50 > 0 Then
                                    solidText = solidText & "d50 = " & .FluidSolid.d50 & " " & Units_Mod.GetCustomDisplayUnit(0, .FluidSolid.d50d85Units) & vbCrLf
                                Else
                                    solidText &= "d50 = Undefined" & vbCrLf
                                End If
                                If .FluidSolid.d85 > 0 Then
                                    solidText = solidText & "d85 = " & .FluidSolid.d85 & " " & Units_Mod.GetCustomDisplayUnit(0, .FluidSolid.d50d85Units) & vbCrLf
                                Else
                                    solidText &= "d85 = Undefined" & vbCrLf
                                End If
                            ElseIf ViscosityData.ModelType = 9 Then
                                If .FluidSolid.d100 > 0 Then
                                    solidText = solidText & "d100 = " & .FluidSolid.d100 & " " & Units_Mod.GetCustomDisplayUnit(0, .FluidSolid.d100Units) & vbCrLf
                                Else
                                    solidText &= "d100 = Undefined" & vbCrLf
                                End If
                                ' For the 4-component model, mesh type 0 is user specified and 1
                                ' is a predefined Tyler mesh. Any other value is Undefined.
                                Select Case .FluidSolid.MeshType
                                    Case 0
                                        solidText &= "Particle Size Distribution Mesh Type = User Specified" & vbCrLf
                                    Case 1
                                        solidText &= "Particle Size Distribution Mesh Type = Pre-Defined Tyler Mesh" & vbCrLf
                                    Case Else
                                        solidText &= "Particle Size Distribution Mesh Type = Undefined" & vbCrLf
                                End Select
                            ElseIf ViscosityData.ModelType = 10 Then
                                ' The Wasp-Durand model accepts only mesh type 2, the
                                ' granulometric spread. Every other mesh type is reported as
                                ' Undefined.
                                If .FluidSolid.MeshType = 2 Then
                                    solidText &= "Particle Size Distribution Mesh Type = Granulometric Spread Distribution" & vbCrLf
                                Else
                                    solidText &= "Particle Size Distribution Mesh Type = Undefined" & vbCrLf
                                End If
                            End If
                        End With
                    Else
                        ' With no project fluids at all there is no solid to describe.
                        result = "Undefined"
                        Exit Select
                    End If
                    result = solidText

                ' Builds the slurry description for the first project fluid. The parts come in a
                ' fixed order: the concentration basis, the amount, the model name, and then the
                ' settings specific to models 5, 9 or 10.
                Case SystemPropertyParameterID.sysPropIDSlurryDefinition
                    If NumberOfProjectFluids > 0 Then
                        With ProjectFluid(1)
                            ' An unrecognised concentration type leaves slurryText as Nothing, so
                            ' the amount line becomes the first line.
                            Select Case .SolidConcentrationType
                                Case Fluid.conctypeEnum.conctypeGramsPerLiter
                                    slurryText = "ConcentrationType = Grams per Liter of Mixture" & vbCrLf
                                Case Fluid.conctypeEnum.conctypeVolFraction
                                    slurryText = "ConcentrationType = Volume Fraction" & vbCrLf
                                Case Fluid.conctypeEnum.conctypeMassFraction
                                    slurryText = "ConcentrationType = Mass Fraction" & vbCrLf
                                Case Fluid.conctypeEnum.conctypeSolidsRatio
                                    slurryText = "ConcentrationType = Solids Ratio (M-solids/M-liquid)" & vbCrLf
                            End Select
                            If .SolidConcentration > 0 Then
                                ' Concentrations use display-unit category 22, the same category
                                ' as the bed concentration below. A non-positive amount is shown
                                ' as Undefined.
                                slurryText = slurryText & "Amount Solids Added = " & .SolidConcentration & " " & Units_Mod.GetCustomDisplayUnit(22, .SolidConcentrationUnits) & vbCrLf
                            Else
                                slurryText &= "Amount Solids Added = Undefined" & vbCrLf
                            End If
                            ' Only models 0, 5, 9 and 10 get a slurry model line. The other
                            ' viscosity models add nothing here.
                            If ViscosityData.ModelType = 0 Then
                                slurryText &= "Slurry Model = Newtonian" & vbCrLf
                            ElseIf ViscosityData.ModelType = 5 Then
                                slurryText &= "Slurry Model = Settling Slurry - Wilson, Addie, Clift" & vbCrLf
                            ElseIf ViscosityData.ModelType = 9 Then
                                slurryText &= "Slurry Model = 4-Component Model" & vbCrLf
                            ElseIf ViscosityData.ModelType = 10 Then
                                slurryText &= "Slurry Model = Wasp-Durand Heterogeneous Model" & vbCrLf
                            End If
                            If ViscosityData.ModelType = 5 Then
                                If .BedCb > 0 Then
                                    slurryText = slurryText & "Bed Concentration = " & .BedCb & " " & Units_Mod.GetCustomDisplayUnit(22, .BedCbUnits) & vbCrLf
                                Else
                                    slurryText &= "Bed Concentration = Undefined" & vbCrLf
                                End If
                            ElseIf ViscosityData.ModelType = 9 Then
                                If .Mu_s > 0 Then
                                    slurryText = slurryText & "Sliding Bed Friction Coefficient = " & .Mu_s & vbCrLf
                                Else
                                    slurryText &= "Sliding Bed Friction Coefficient = Undefined" & vbCrLf
                                End If
                            ElseIf ViscosityData.ModelType = 10 Then
                                ' Sedimentation velocity and gradient methods are compared against
                                ' the named enum members. Any other stored value is reported as
                                ' Undefined.
                                If .SedimentationVelocityModel = Fluid_Mod.WaspSedimentationVelocityModel.LiuDezhong Then
                                    slurryText &= "Sedimentation Velocity Model = Liu Dezhong" & vbCrLf
                                ElseIf .SedimentationVelocityModel = Fluid_Mod.WaspSedimentationVelocityModel.RubyZanke Then
                                    slurryText &= "Sedimentation Velocity Model = Ruby & Zanke (1977)" & vbCrLf
                                Else
                                    slurryText &= "Sedimentation Velocity Model = Undefined" & vbCrLf
                                End If
                                If .GradientCalcModel = Fluid_Mod.WaspGradientCalcMethod.WaspDurand Then
                                    slurryText &= "Heterogeneous Gradient Calculation Method = Wasp-Durand" & vbCrLf
                                ElseIf .GradientCalcModel = Fluid_Mod.WaspGradientCalcMethod.LiuDezhong Then
                                    slurryText &= "Heterogeneous Gradient Calculation Method = Liu Dezhong" & vbCrLf
                                ElseIf .GradientCalcModel = Fluid_Mod.WaspGradientCalcMethod.FeiXiangjun Then
                                    slurryText &= "Heterogeneous Gradient Calculation Method = Fei Xiangjun" & vbCrLf
                                Else
                                    slurryText &= "Heterogeneous Gradient Calculation Method = Undefined" & vbCrLf
                                End If
                                ' The apparent-viscosity details, and the Hanks friction settings
                                ' nested inside them, are written only when apparent slurry
                                ' properties are enabled. Hanks settings are therefore never
                                ' listed on their own.
                                If .ApplyApparentViscosity Then
                                    slurryText &= "Apparent Slurry Properties Enabled" & vbCrLf
                                    ' An ApparentViscosityModel of -1, cast to the enum, stands
                                    ' for a constant user-specified viscosity. Only that choice
                                    ' prints a viscosity value, using unit category 19.
                                    If .ApparentViscosityModel = CType(-1, Fluid_Mod.WaspViscType) Then
                                        slurryText &= "Apparent Viscosity Model = Constant User Specified" & vbCrLf
                                        If .ConstantApparentViscosity > 0 Then
                                            slurryText = slurryText & "Apparent User Specified Viscosity = " & .ConstantApparentViscosity & " " & Units_Mod.GetCustomDisplayUnit(19, .ConstantApparentViscosityUnits) & vbCrLf
                                        Else
                                            slurryText &= "Apparent User Specified Viscosity = Undefined" & vbCrLf
                                        End If
                                    ElseIf .ApparentViscosityModel = Fluid_Mod.WaspViscType.FeiXiangjunCoal Then
                                        slurryText &= "Apparent Viscosity Model = Fei Xiangjun - Coal" & vbCrLf
                                    ElseIf .ApparentViscosityModel = Fluid_Mod.WaspViscType.FeiXiangjunMineral Then
                                        slurryText &= "Apparent Viscosity Model = Fei Xiangjun - Mineral" & vbCrLf
                                    ElseIf .ApparentViscosityModel = Fluid_Mod.WaspViscType.Thomas Then
                                        slurryText &= "Apparent Viscosity model = Thomas (1965)" & vbCrLf
                                    Else
                                        slurryText &= "Apparent Viscosity model = Undefined" & vbCrLf
                                    End If
                                    If .ApplyHanksFriction Then
                                        slurryText &= "Hanks Bingham Friction Calculations Enabled" & vbCrLf
                                        ' The yield stress uses unit category 6 and prints as
                                        ' Undefined when not positive.
                                        If .ApparentYieldStress > 0 Then
                                            slurryText = slurryText & "Apparent User Specified Yield Stress = " & .ApparentYieldStress & " " & Units_Mod.GetCustomDisplayUnit(6, .ApparentYieldStressUnits) & vbCrLf
                                        Else
                                            slurryText &= "Apparent User Specified Yield Stress = Undefined"
                                        End If
                                    End If
                                End If
                            End If
                        End With
                    Else
                        result = "Undefined"
                        Exit Select
                    End If
                    result = slurryText

                ' Describes how ambient pressure varies with elevation. The constant and
                ' sub-zero-density modes print their values, or Undefined when their units are
                ' missing, followed by the gravity in g's. Any other mode value leaves the text
                ' empty.
                Case SystemPropertyParameterID.SysPropIDEnvironmentalProps
                    Dim environmentText As String = ""
                    Select Case AmbientPressureVariation
                        Case GlobalDeclarations.AmbientPressureVariationEnum.ConstantPressure
                            environmentText &= "Constant Ambient Pressure"
                            environmentText &= vbCrLf & "Ambient Pressure = " & If(CommonStrings.UnitsExist(AmbientPressureUnits), AmbientPressure & " " & AmbientPressureUnits, "Undefined")
                            environmentText = environmentText & vbCrLf & "Gravitational Acceleration (g's) = " & Gravity
                        Case GlobalDeclarations.AmbientPressureVariationEnum.SubZeroDensity
                            environmentText &= "Use Specified Density Below Zero Elevation"
                            environmentText &= vbCrLf & "Ambient Pressure = " & If(CommonStrings.UnitsExist(AmbientPressureUnits), AmbientPressure & " " & AmbientPressureUnits, "Undefined")
                            environmentText &= vbCrLf & "Sub-Zero Density = " & If(CommonStrings.UnitsExist(AmbientPressSubZeroDensityUnits), AmbientPressSubZeroDensity & " " & AmbientPressSubZeroDensityUnits, "Undefined")
                            environmentText = environmentText & vbCrLf & "Gravitational Acceleration (g's) = " & Gravity
                        ' The table mode returns the text together with the elevation/pressure
                        ' table. Its headers are reset to a blank column, elevation and ambient
                        ' pressure. Its curve type is set to XY interpolation rather than the
                        ' polynomial fit used for rheological data.
                        Case GlobalDeclarations.AmbientPressureVariationEnum.UseTable
                            environmentText &= "Ambient Pressure vs. Elevation Table - Table"
                            environmentText = environmentText & vbCrLf & "Gravitational Acceleration (g's) = " & Gravity
                            Dim pressureTable As RawDataSet = AmbientPressureTable
                            pressureTable.HeaderColumnNames.Clear()
                            pressureTable.HeaderColumnNames.Add("")
                            pressureTable.HeaderColumnNames.Add("Elevation")
                            pressureTable.HeaderColumnNames.Add("Ambient Pressure")
                            pressureTable.CurveType = GlobalDeclarations.curvefittypeEnums.curvefittypeXYInterpolation
                            Return Tuple.Create(Of String, RawDataSet)(environmentText, pressureTable)
                    End Select
                    result = environmentText

                Case SystemPropertyParameterID.sysPropIDReynoldThresholds
                    ' A threshold of -1 or less counts as unset. With ReTransLam = 2300 and
                    ' ReTransTurb = -1, the second line reads "Turbulent Flow for Reynolds Number
                    ' Greater Than Undefined". CObj lets the number and the string share the If
                    ' expression.
                    result = "Laminar Flow for Reynolds Number Less Than " & If(ReTransLam > -1, CObj(ReTransLam), "Undefined") & vbCrLf & "Turbulent Flow for Reynolds Number Greater Than " & If(ReTransTurb > -1, CObj(ReTransTurb), "Undefined")

                Case SystemPropertyParameterID.sysPropIDCorrectionType
                    Dim correctionText As String = ""
                    ' When corrections are applied, the method is reported. The adjusted turbulent
                    ' K factor method can carry a suffix for turbulent-region use, for the
                    ' improved method, or a combined suffix when both hold. A method that matches
                    ' neither enum value leaves the text empty.
                    If KCorrectForNonnewtonianApplied Then
                        If KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectATKF Then
                            correctionText &= "Use Adjusted Turbulent K Factor Method"
                            If UseATKFInTurbulent And ATKFMethod = ATKFMethodEnum.atkfImproved Then
                                correctionText &= " (apply in turbulent region, improved method)"
                            ElseIf UseATKFInTurbulent Then
                                correctionText &= " (apply in turbulent region)"
                            ElseIf ATKFMethod = ATKFMethodEnum.atkfImproved Then
                                correctionText &= " (improved method)"
                            End If
                        ElseIf KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectPipeFriction Then
                            correctionText &= "Use Non-Newtonian to Newtonian Pipe Friction Ratio Multiplier"
                        End If
                    Else
                        correctionText &= "None"
                    End If
                    result = correctionText

                ' Lists where the non-Newtonian correction is applied, and is reported as N/A when
                ' corrections are off. Exit Select sends control to the final Return with that
                ' value.
                Case SystemPropertyParameterID.sysPropIDCorrectionApplications
                    Dim applicationsText As String = ""
                    If Not KCorrectForNonnewtonianApplied Then
                        result = "N/A"
                        Exit Select
                    End If
                    ' Bits 1 to 4 of KCorrectForNonnewtonian, as numbered by GetBit, flag the four
                    ' loss categories. Any nonzero bit reads Yes.
                    applicationsText = applicationsText & "Pipe Fittings and Losses = " & If(CommonNumbers.GetBit(1, KCorrectForNonnewtonian) <> 0, "Yes", "No")
                    applicationsText = applicationsText & vbCrLf & "Junction K Factors = " & If(CommonNumbers.GetBit(2, KCorrectForNonnewtonian) <> 0, "Yes", "No")
                    applicationsText = applicationsText & vbCrLf & "Junction Special Losses = " & If(CommonNumbers.GetBit(3, KCorrectForNonnewtonian) <> 0, "Yes", "No")
                    applicationsText = applicationsText & vbCrLf & "Junction Polynomials = " & If(CommonNumbers.GetBit(4, KCorrectForNonnewtonian) <> 0, "Yes", "No")
                    ' The SortedSet orders the junction lines alphabetically by their text rather
                    ' than by type number. It also collapses identical lines, so two junction
                    ' types sharing a name and a Yes/No value produce one line.
                    Dim junctionLines As New SortedSet(Of String)
                    ' Each junction type from BRANCH up to 29 has its flag read from
                    ' KCorrectForNonnewtonianJctsUsed at the bit matching its type number. Only a
                    ' returned value of exactly 1 counts as Yes.
                    For junctionType As Integer = GlobalDeclarations.JunctionTypeEnum.BRANCH To 29
                        junctionLines.Add(JunctionTypeText(junctionType) & " = " & If(CommonNumbers.GetBit(junctionType, KCorrectForNonnewtonianJctsUsed) = 1, "Yes", "No"))
                    Next
                    For Each junctionLine As String In junctionLines
                        applicationsText = applicationsText & vbCrLf & junctionLine
                    Next
                    result = applicationsText

            End Select

            ' Branches that set result end here. IDs with no matching case, and the two empty
            ' cases, return Nothing, so callers must handle Nothing, String and Tuple results.
            Return result
        End Function

    End Structure

End Module
