' Shared helpers that work on the global PipeObj array (read from index 1 to MaxPipeIndex) and on
' ComponentData's material, loss and preference data. They convert legacy material names and
' fitting-loss codes, resolve material/size/type triples to database indexes, compute slurry
' settling velocities, scaled slurry curves, wave speeds and drawing thicknesses, and fill list
' and combo controls sorted by pipe number. Most material lookups go through GetPipeMST, which
' yields either a complete name/size/type index set or all zeros. Splitting a pipe at intermediate
' elevations is a sequence: SplitPipeIntermediateElev_CreateNewPipes and _CreateNewJcts fill the
' NewPipes and NewJcts lists that _ConnectAndAdd then places on the diagram and records for undo.
' Option Compare Text makes every = and Select Case string comparison in this module
' case-insensitive, while String.IndexOf searches stay case-sensitive.
Option Compare Text
Option Strict Off
Option Explicit On

'===============================================================================
''' <summary>
'''     Code module for managing local pipes.
''' </summary>
'===============================================================================
Module Pipe_Mod
#Region "Global Vars and Constants"

    ''' <summary>
    ''' Light and dark colour pairs for start and end nodes, kept at module level so any code in the
    ''' assembly can read or set them; nothing in this module assigns them, so they hold the Color
    ''' structure's default until set elsewhere.
    ''' </summary>
    Friend StartNodeColorLight As Color
    Friend StartNodeColorDark As Color
    Friend EndNodeColorLight As Color
    Friend EndNodeColorDark As Color

    'Moved from ModelSchema file to here.
    Friend Const MAX_CAESARII_FORCESETS As Integer = 249
    ''' <summary>
    ''' Upper limits on force sets and on data points, kept as Friend constants so every module
    ''' reads one shared value.
    ''' </summary>
    Friend Const MAX_CAESARII_DATA_POINTS As Integer = 2500

    ''' <summary>
    ''' One shared force-set manager instance plus two flags that start as True; all three are
    ''' module-level state that any code in the assembly can change.
    ''' </summary>
    Friend ForceSetManager As ForceSetManager_Cls
    Friend ForceFileIncludeMomentum As Boolean = True
    Friend ForceFileIncludeFriction As Boolean = True

#End Region


#Region "Converting legacy data code"

    ''' <summary>
    ''' Reference used for ambient pressure: 0 selects atmospheric pressure, 1 a pressure the user
    ''' supplies.
    ''' </summary>
    Friend Enum ForceSetAmbientPressureRefEnum
        ATMOSPHERIC_PRESSURE = 0
        USER_SPECIFIED_PRESSURE = 1
    End Enum


    ''' <summary>
    ''' Maps a legacy material name to its newer labelled name, but only when that new name has a
    ''' database entry for the same size and type; otherwise Material is left as it was. All three
    ''' arguments are ByRef, so the caller's variables change in place. Names not listed in the
    ''' Select Case pass through untouched, and because of Option Compare Text a legacy name such as
    ''' "steel" also matches "Steel".
    ''' </summary>
    Friend Sub ConvertOldAFTMaterial(ByRef Material As String, ByRef MaterialSize As String, ByRef MaterialType As String)
        Select Case Material
            Case "Steel"
                'This is old legacy data.  All metric data was now converted previously to another AFT name.
                'New AFT named have a standard label.
                If MaterialSize.IndexOf("mm") >= 0 Then
                    ' String.IndexOf is case-sensitive, so only a lower-case "mm" in the size
                    ' tries the customary steel table; any other size is tried against the ANSI
                    ' table. If the chosen table lacks the size/type pair, the name stays "Steel".
                    If IsPipeMSTInDatabase("Steel - AFT Customary", MaterialSize, MaterialType) Then Material = "Steel - AFT Customary"
                Else
                    If IsPipeMSTInDatabase("Steel - ANSI", MaterialSize, MaterialType) Then Material = "Steel - ANSI"
                End If
            Case "Copper Pipe"
                If IsPipeMSTInDatabase("Copper Pipe - ASTM", MaterialSize, MaterialType) Then Material = "Copper Pipe - ASTM"
            Case "Copper Tubing"
                If IsPipeMSTInDatabase("Copper Tubing - ASTM", MaterialSize, MaterialType) Then Material = "Copper Tubing - ASTM"
            Case "Ductile Iron"
                If IsPipeMSTInDatabase("Ductile Iron - ANSI", MaterialSize, MaterialType) Then Material = "Ductile Iron - ANSI"
            Case "HDPE"
                If IsPipeMSTInDatabase("HDPE - AFT Customary", MaterialSize, MaterialType) Then Material = "HDPE - AFT Customary"
            Case "PVC"
                If IsPipeMSTInDatabase("PVC - ASTM", MaterialSize, MaterialType) Then Material = "PVC - ASTM"
            Case "PVDF"
                If IsPipeMSTInDatabase("PVDF - AFT Customary", MaterialSize, MaterialType) Then Material = "PVDF - AFT Customary"
            ' For stainless steel the type is first forced to end in "S" (compared upper-cased
            ' through ToUpperAFT), e.g. "40" becomes "40S" while "40S" and "40s" are kept.
            ' MaterialType must be non-empty here, since Substring(Length - 1) needs at least one
            ' character, and the new type is written back through ByRef even when the database
            ' check that follows fails.
            Case "Stainless Steel"
                'This is old legacy data.  All AFT named have a standard label. Convert this over.
                If (ToUpperAFT(MaterialType.Substring(MaterialType.Length - 1)) <> "S") Then MaterialType = MaterialType & "S"
                If IsPipeMSTInDatabase("Stainless Steel - ANSI", MaterialSize, MaterialType) Then Material = "Stainless Steel - ANSI"
            Case "Stainless Tubing"
                If IsPipeMSTInDatabase("Stainless Tubing - AFT Customary", MaterialSize, MaterialType) Then Material = "Stainless Tubing - AFT Customary"
            Case "Steel Ducts"
                If IsPipeMSTInDatabase("Rectangular Duct - AFT Customary", MaterialSize, MaterialType) Then Material = "Rectangular Duct - AFT Customary"
        End Select
    End Sub

    ''' <summary>
    ''' True only when GetPipeMST resolves the full material, size and type chain; GetPipeMST zeroes
    ''' all three indexes on any miss, so TypeIndex &gt; 0 is the single test needed. GetPipeMST
    ''' takes its strings ByVal, so the trimming it does never reaches the caller's variables.
    ''' </summary>
    Friend Function IsPipeMSTInDatabase(ByRef Material As String, ByRef Size As String, ByRef MaterialType As String) As Boolean
        Dim NameIndex As Integer
        Dim SizeIndex As Integer
        Dim TypeIndex As Integer

        GetPipeMST(Material, Size, MaterialType, NameIndex, SizeIndex, TypeIndex)
        If TypeIndex > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region "Pipe material common functions"

    ''' <summary>
    ''' Piecewise-linear correction that depends on the local angle. The pieces join without jumps:
    ''' 0.24 at 20, 0.33 from 30 to 40, falling to 0 at 90. An angle of exactly 0 returns 0, which
    ''' is also what the second linear piece gives there (0.24 + 0.012 * -20 = 0).
    ''' </summary>
    Friend Function GetSlurryDeltaD(ByRef LocalAngle As Single) As Single
        Dim Dum1 As Single

        If LocalAngle = 0 Then
            Dum1 = 0
        ElseIf LocalAngle < -10 Then
            ' Below -10 the line passes through -0.12 at -10 with slope 0.02, e.g. -20 gives -0.12
            ' + 0.02 * -10 = -0.32.
            Dum1 = -0.12 + 0.02 * (LocalAngle - -10)
        ElseIf LocalAngle <= 20 Then
            ' Covers -10 to 20 (0 handled above): at 10 this gives 0.24 + 0.012 * -10 = 0.12, and
            ' at -10 it gives -0.12, matching the piece below.
            Dum1 = 0.24 + 0.012 * (LocalAngle - 20)
        ElseIf LocalAngle <= 30 Then
            ' From 20 to 30 the slope is 0.009, e.g. 25 gives 0.33 - 0.045 = 0.285; at 20 it gives
            ' 0.24, joining the piece before.
            Dum1 = 0.33 + 0.009000000000000003 * (LocalAngle - 30)
        ElseIf LocalAngle <= 40 Then
            Dum1 = 0.33
        Else
            ' Above 40 the value falls linearly to 0 at 90 and goes negative beyond it; at 40 it
            ' gives -0.0066 * -50 = 0.33, joining the flat piece.
            Dum1 = 0 + (-0.0066) * (LocalAngle - 90)
        End If

        Return Dum1
    End Function

    ''' <summary>
    ''' Angle-dependent correction whose angle argument arrives in radians from
    ''' Get4CMMaxSettlingVelocity. Positive and negative angles use different coefficient pairs, and
    ''' an argument that is neither above, below nor equal to 0 (NaN) leaves the Single at its
    ''' default 0.
    ''' </summary>
    Friend Function GetSlurryDeltaD_4CM(ByVal LocalAngle As Single) As Single
        Dim Dum1 As Single
        If (LocalAngle > 0) Then '4CM, described in equation 3.39
            ' Example: 0.5 gives 0.375 - 0.5 * 0.3183^2 / 0.6817 = 0.375 - 0.0743 = 0.3007. The
            ' denominator 1 - 0.6366 * angle reaches zero near angle 1.571, so the result grows
            ' without bound as the angle approaches that value.
            Dum1 = 0.75 * LocalAngle - 0.5 * ((0.6366 * LocalAngle) ^ 2) / (1 - 0.6366 * LocalAngle)
        ElseIf (LocalAngle < 0) Then '4CM, described in equation 3.40
            ' For negative angles the denominator 1 - 2.29 * angle stays above 1, so it cannot
            ' reach zero. Example: -0.5 gives -0.375 - 0.02 * 1.145^2 / 2.145 = -0.375 - 0.0122 =
            ' -0.3872.
            Dum1 = 0.75 * LocalAngle - 0.02 * ((2.29 * LocalAngle) ^ 2) / (1 - 2.29 * LocalAngle)
        ElseIf (LocalAngle = 0) Then
            Dum1 = 0
        End If

        Return Dum1
    End Function

    ''' <summary>
    ''' Returns the largest settling velocity for a pipe, taking each candidate as a stored
    ''' SLROutput velocity plus GetSlurryDeltaD_4CM(angle) times the square root of 19.62 * (Ss/Sf -
    ''' 1) * IDMeters. Heterogeneous and fully stratified candidates are kept apart and each is only
    ''' built when its SLROutput_X fraction is positive. With stationIndex -1 every length segment
    ''' is scanned; otherwise only the segment holding that station, or both segments meeting at it.
    ''' Both maxima start at 0 through Math.Max, so the result is never below 0 unless neither
    ''' fraction is positive, in which case GetSpecialOutputFlags(3, False) is returned instead.
    ''' </summary>
    Friend Function Get4CMMaxSettlingVelocity(ByVal PipeIndex As Integer, Optional stationIndex As Integer = -1) As Single
        Dim SeparatedMaxVsm As Single
        Dim HomogenousMaxVsm As Single
        Dim LocalAngle As Single
        Dim StationDistance As Single
        Dim LineLossConversionRatio As Single
        Dim Dist As Single

        With PipeObj(PipeIndex)
            If stationIndex > -1 Then
                ' Stations are evenly spaced, so station k sits at k/NSections of the total
                ' length, e.g. 1000 ft with 10 sections puts station 3 at 300 ft.
                StationDistance = .LengthTotalFeet / .NSections * stationIndex
                ' LengthCumulative(i) is compared as the distance at the end of segment i. With
                ' ends at 200, 500 and 1000 ft, a station at 300 ft first satisfies the strict <
                ' test on segment 2, while one at exactly 500 ft fails it on segment 2, matches
                ' the near-equality branch and takes the larger value from segments 2 and 3.
                For SegIndex As Integer = 1 To PipeObj(PipeIndex).NumLengthSegments
                    'Find the segment where the station lies.
                    If StationDistance < PipeObj(PipeIndex).LengthCumulative(SegIndex) Then
                        ' GetPipeAngleValues also fills Dist and LineLossConversionRatio through
                        ' ByRef, but only the angle is used in this function.
                        .GetPipeAngleValues(SegIndex, LocalAngle, Dist, LineLossConversionRatio)
                        ' The angle comes back in degrees and is turned into radians here, before
                        ' GetSlurryDeltaD_4CM uses it.
                        LocalAngle = LocalAngle * 3.1415927 / 180
                        'If calculations are done with Heterogeneous Viscosity, then 
                        If (.SLROutput_X_Heterogenous > 0) Then
                            ' Despite its name, HomogenousMaxVsm accumulates the heterogeneous
                            ' candidates; the two accumulators are kept apart until the final
                            ' combination below.
                            HomogenousMaxVsm = Math.Max(.SLROutput_Vsm_Heterogenous + GetSlurryDeltaD_4CM(LocalAngle) * (19.62 * (.SLROutput_Ss / .SLROutput_Sf - 1) * .IDMeters) ^ (1 / 2), HomogenousMaxVsm)
                        End If
                        If (.SLROutput_X_FullyStratified > 0) Then
                            SeparatedMaxVsm = Math.Max(.SLROutput_Vsm_FullyStratified + GetSlurryDeltaD_4CM(LocalAngle) * (19.62 * (.SLROutput_Ss / .SLROutput_Sf - 1) * .IDMeters) ^ (1 / 2), SeparatedMaxVsm)
                        End If
                        ' Once the containing segment is found, later segments are not examined.
                        Exit For
                    ElseIf NearRealNumbers(StationDistance, PipeObj(PipeIndex).LengthCumulative(SegIndex), 0.99999) And (SegIndex <> PipeObj(PipeIndex).NumLengthSegments) Then
                        'If the station lies exactly on the cumulative value of the max segment and it is not the last segment, then takes the maximum values of desired parameters.
                        For IterationIndex As Integer = SegIndex To SegIndex + 1
                            ' Only reached when SegIndex is not the last segment, so SegIndex + 1
                            ' is always a valid segment here.
                            .GetPipeAngleValues(IterationIndex, LocalAngle, Dist, LineLossConversionRatio)
                            LocalAngle = LocalAngle * 3.1415927 / 180
                            If (.SLROutput_X_Heterogenous > 0) Then
                                HomogenousMaxVsm = Math.Max(.SLROutput_Vsm_Heterogenous + GetSlurryDeltaD_4CM(LocalAngle) * (19.62 * (.SLROutput_Ss / .SLROutput_Sf - 1) * .IDMeters) ^ (1 / 2), HomogenousMaxVsm)
                            End If
                            If (.SLROutput_X_FullyStratified > 0) Then
                                SeparatedMaxVsm = Math.Max(.SLROutput_Vsm_FullyStratified + GetSlurryDeltaD_4CM(LocalAngle) * (19.62 * (.SLROutput_Ss / .SLROutput_Sf - 1) * .IDMeters) ^ (1 / 2), SeparatedMaxVsm)
                            End If
                        Next
                        ' Both boundary segments have been included, so the search ends.
                        Exit For
                    ElseIf SegIndex = PipeObj(PipeIndex).NumLengthSegments Then
                        ' Catches a station at or past the end of the last segment, e.g.
                        ' stationIndex = NSections puts the station at the full length, which
                        ' fails the strict < test and is excluded from the boundary branch because
                        ' it is the last segment.
                        .GetPipeAngleValues(SegIndex, LocalAngle, Dist, LineLossConversionRatio)
                        LocalAngle = LocalAngle * 3.1415927 / 180
                        If (.SLROutput_X_Heterogenous > 0) Then
                            HomogenousMaxVsm = Math.Max(.SLROutput_Vsm_Heterogenous + GetSlurryDeltaD_4CM(LocalAngle) * (19.62 * (.SLROutput_Ss / .SLROutput_Sf - 1) * .IDMeters) ^ (1 / 2), HomogenousMaxVsm)
                        End If
                        If (.SLROutput_X_FullyStratified > 0) Then
                            SeparatedMaxVsm = Math.Max(.SLROutput_Vsm_FullyStratified + GetSlurryDeltaD_4CM(LocalAngle) * (19.62 * (.SLROutput_Ss / .SLROutput_Sf - 1) * .IDMeters) ^ (1 / 2), SeparatedMaxVsm)
                        End If
                    End If
                Next
            Else
                'Loop through all length segments.
                For SegIndex As Integer = 1 To PipeObj(PipeIndex).NumLengthSegments
                    'Obtain values of momentum and friction factors and angle for each length segment in 4CM.
                    .GetPipeAngleValues(SegIndex, LocalAngle, Dist, LineLossConversionRatio)
                    ' Without a station every segment contributes, so the result is the maximum
                    ' along the whole pipe.
                    LocalAngle = LocalAngle * 3.1415927 / 180
                    If (.SLROutput_X_Heterogenous > 0) Then
                        HomogenousMaxVsm = Math.Max(.SLROutput_Vsm_Heterogenous + GetSlurryDeltaD_4CM(LocalAngle) * (19.62 * (.SLROutput_Ss / .SLROutput_Sf - 1) * .IDMeters) ^ (1 / 2), HomogenousMaxVsm)
                    End If
                    If (.SLROutput_X_FullyStratified > 0) Then
                        SeparatedMaxVsm = Math.Max(.SLROutput_Vsm_FullyStratified + GetSlurryDeltaD_4CM(LocalAngle) * (19.62 * (.SLROutput_Ss / .SLROutput_Sf - 1) * .IDMeters) ^ (1 / 2), SeparatedMaxVsm)
                    End If
                Next
            End If
            'Setup solver output parameter message if they want to plot max settling velocity as a transient output paramete.
            If (.SLROutput_X_FullyStratified <= 0 And .SLROutput_X_Heterogenous <= 0) Then
                ' Neither curve applies, so a flag value from GetSpecialOutputFlags is returned in
                ' place of a velocity.
                Get4CMMaxSettlingVelocity = GetSpecialOutputFlags(3, False)
            ElseIf (.SLROutput_X_FullyStratified <= 0) Then
                ' Only the heterogeneous fraction is positive, so its maximum is returned.
                Get4CMMaxSettlingVelocity = HomogenousMaxVsm
            ElseIf (.SLROutput_X_Heterogenous <= 0) Then
                ' Only the fully stratified fraction is positive, so its maximum is returned; when
                ' both are positive the larger of the two is returned below.
                Get4CMMaxSettlingVelocity = SeparatedMaxVsm
            Else
                'If both if homogenous and separated curves are plotted, then always pick up the maximum of both as the output.
                Get4CMMaxSettlingVelocity = Math.Max(HomogenousMaxVsm, SeparatedMaxVsm)
            End If
        End With
    End Function

    ''' <summary>
    ''' Returns a factor built from the project fluid's solid fractions; it is 1 unless the slurry
    ''' mode is settling and both indexes are non-zero. Example with a solid volume fraction of 0.2
    ''' and volumetric flow: SlurryFlowType 1 gives 1 / 0.2 = 5, type 2 gives 1 / 0.8 = 1.25, type 0
    ''' gives 1. A FlowType other than 0 or 1, or any other SlurryFlowType, also leaves 1.
    ''' </summary>
    Friend Function GetSlurryFlowMultiplier(ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByRef SlurryFlowType As Integer, ByRef FlowType As Integer) As Single
        'SlurryFlowType 0=particle-free, 1=diluted, 2=concentrated
        'FlowType 0=volumetric flow rate, 1=mass flow rate
        Dim FluidIndex As Integer
        Dim LocalMultiplier As Single

        LocalMultiplier = 1
        ' Either index being 0 returns the neutral multiplier before any fluid lookup is made.
        If JctIndex = 0 Or PipeIndex = 0 Then Return LocalMultiplier

        If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
            FluidIndex = PipeObj(PipeIndex).FluidIndex
            ' A pipe with no fluid assigned falls back to project fluid 1.
            If FluidIndex = 0 Then FluidIndex = 1
            Select Case SlurryFlowType
                Case 0
                    LocalMultiplier = 1
                Case 1
                    ' Only the volume fraction is tested for zero, even when the mass-fraction
                    ' branch is then used for FlowType 1.
                    If ComponentData.SystemData.ProjectFluid(FluidIndex).SolidVolFraction = 0 Then
                        LocalMultiplier = 1
                    Else
                        'Multiply to get particle-free liq flow
                        If FlowType = 0 Then
                            LocalMultiplier = 1 / ComponentData.SystemData.ProjectFluid(FluidIndex).SolidVolFraction
                        ElseIf FlowType = 1 Then
                            LocalMultiplier = 1 / ComponentData.SystemData.ProjectFluid(FluidIndex).SolidMassFraction
                        End If
                    End If
                Case 2
                    ' A volume fraction of 1 or more falls through to 1, which keeps the 1 / (1 -
                    ' fraction) division away from zero or negative denominators.
                    If ComponentData.SystemData.ProjectFluid(FluidIndex).SolidVolFraction < 1 Then
                        'Multiply to get particle-free liquid flow
                        If FlowType = 0 Then
                            LocalMultiplier = 1 / (1 - ComponentData.SystemData.ProjectFluid(FluidIndex).SolidVolFraction)
                        ElseIf FlowType = 1 Then
                            LocalMultiplier = 1 / (1 - ComponentData.SystemData.ProjectFluid(FluidIndex).SolidMassFraction)
                        End If
                    Else
                        LocalMultiplier = 1
                    End If
            End Select
        End If

        GetSlurryFlowMultiplier = LocalMultiplier

    End Function

#End Region

#Region "Pipe selection and lists"

    Friend Function NumPipesWithCostSelected() As Integer

    End Function

    Friend Sub FillPipeCostInfo(ByRef LocalList As AFTListBox, ByRef LocalPipeObj As Pipe_Cls)

    End Sub

    ''' <summary>
    ''' False when no pipes exist, otherwise True only if every pipe from 1 to MaxPipeIndex has
    ''' Defined set; the loop stops at the first undefined pipe.
    ''' </summary>
    Friend Function PipesAreDefined() As Boolean
        Dim PipeIndex As Integer

        If MaxPipeIndex = 0 Then
            PipesAreDefined = False
            Exit Function
        End If

        PipesAreDefined = True
        For PipeIndex = 1 To MaxPipeIndex
            If PipeObj(PipeIndex).Defined = False Then
                PipesAreDefined = False
                Exit For
            End If
        Next PipeIndex

    End Function

    ''' <summary>
    ''' Sorts an event parameter into a numeric class (-2, -1, 0, 1, 2 or 3). The ranges use To, so
    ''' they follow the numeric order of ParameterListEnum; reordering that enum changes which
    ''' members fall inside a range. Case order matters because the first matching Case wins, and
    ''' the literals 23 and 22 are matched as raw values next to enum members.
    ''' </summary>
    Friend Function EventParameterType(ByRef Parameter As Integer) As Integer
        'If jct is present, then it is a junction parameter, if pipe is present, then it is a pipe parameter.
        Select Case Parameter
            Case ParameterListEnum.PressureEvent, 23
                EventParameterType = 0
            Case ParameterListEnum.PulseWavePeriodEvent To ParameterListEnum.SpeedPumpQNEvent, 22
                EventParameterType = -1
            Case ParameterListEnum.DiameterEvent, ParameterListEnum.ElasticityEvent To ParameterListEnum.SpeedEvent, ParameterListEnum.RoughnessEvent, ParameterListEnum.DuctAspectRatioEvent
                EventParameterType = 1
            Case ParameterListEnum.VarCdEvent To ParameterListEnum.TimeDelayEvent
                EventParameterType = 2
            Case ParameterListEnum.DemandEvent To ParameterListEnum.LossCoeffEvent
                EventParameterType = 3
            Case ParameterListEnum.LeakKEvent To ParameterListEnum.LeakDiameterEvent
                EventParameterType = -2
            ' These three friction members get class 1, the same as the diameter and roughness
            ' group above; anything unmatched falls to 0 with the pressure event.
            Case ParameterListEnum.ColebrookEvent, ParameterListEnum.ColebrookSecondValEvent, ParameterListEnum.HazenWillEvent
                EventParameterType = 1
            Case Else
                EventParameterType = 0
        End Select
    End Function

    Private Sub ConvertAddLossData()
    End Sub


#End Region

#Region "AFT Material functions"

    ''' <summary>
    ''' Fills the combo between BindStart and BindEnd with optional "user specified" and "(None)"
    ''' pseudo-entries first, then every pipe material, storing the 1-based material index as each
    ''' entry's value so callers can index ComponentData.PipeMaterialList with it. When
    ''' ShowOnlyCylindrical is True, only materials with Geometry 0 are listed.
    ''' </summary>
    Friend Sub LoadPipeMaterialsIntoList(ByRef Combo1 As AFTComboBox, Optional ByRef ShowUnspecified As Boolean = False, Optional ByRef ShowOnlyCylindrical As Boolean = False, Optional ByVal ShowNone As Boolean = False)
        Dim MaterialIndex As Integer

        ' In EXE mode any failing statement is skipped and execution carries on, so BindEnd is
        ' still reached after an error.
        If EXE_Mode Then On Error Resume Next

        With Combo1
            .BindStart()
            ' The pseudo-entries carry UserSpecifiedValue and NoneSelected as their values, which
            ' keeps them apart from the real material indexes that follow.
            If ShowUnspecified Then .AFTListAdd(USER_SPECIFIED_TEXT, UserSpecifiedValue)
            If ShowNone Then .AFTListAdd("(" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "None", "", "", "", "", "", "") & ")", NoneSelected)
            For MaterialIndex = 1 To ComponentData.NumberOfPipeMaterials
                If ComponentData.PipeMaterialList(MaterialIndex).Geometry = 0 Or ShowOnlyCylindrical = False Then
                    .AFTListAdd(ComponentData.PipeMaterialList(MaterialIndex).Name, MaterialIndex)
                End If
            Next MaterialIndex
            .BindEnd()
        End With

    End Sub

    ''' <summary>
    ''' Same filling rules as the AFTComboBox overload; this control's AFTListAdd takes two text
    ''' arguments, and both receive the same string.
    ''' </summary>
    Friend Sub LoadPipeMaterialsIntoList(ByRef Combo1 As AFTUnitComboBox, Optional ByRef ShowUnspecified As Boolean = False, Optional ByRef ShowOnlyCylindrical As Boolean = False, Optional ByVal ShowNone As Boolean = False)
        Dim MaterialIndex As Integer

        If EXE_Mode Then On Error Resume Next

        With Combo1
            .BindStart()
            If ShowUnspecified Then .AFTListAdd(USER_SPECIFIED_TEXT, USER_SPECIFIED_TEXT, UserSpecifiedValue)
            If ShowNone Then .AFTListAdd("(" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "None", "", "", "", "", "", "") & ")", "(" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "None", "", "", "", "", "", "") & ")", NoneSelected)
            For MaterialIndex = 1 To ComponentData.NumberOfPipeMaterials
                If ComponentData.PipeMaterialList(MaterialIndex).Geometry = 0 Or ShowOnlyCylindrical = False Then
                    .AFTListAdd(ComponentData.PipeMaterialList(MaterialIndex).Name, ComponentData.PipeMaterialList(MaterialIndex).Name, MaterialIndex)
                End If
            Next MaterialIndex
            .BindEnd()
        End With

    End Sub

    Friend Function GetInsulationPropertyText(ByRef propIndex As Integer, Optional ByRef ShortForm As Boolean = False) As String

    End Function

    ''' <summary>
    ''' Returns -1 when the pipe has an additional-loss string and 0 when it is empty, matching the
    ''' integer values of True and False. PipeIndex is an Object, so the array access is late-bound
    ''' under Option Strict Off, and a Nothing loss string counts as empty because VB's = treats
    ''' Nothing and "" as equal.
    ''' </summary>
    Friend Function AddnlLossExist(ByRef PipeIndex As Object) As Integer
        If PipeObj(PipeIndex).PipeLossString = "" Then
            AddnlLossExist = 0
        Else
            AddnlLossExist = -1
        End If
    End Function

    ''' <summary>
    ''' Encodes a material/size/type triple as "M&lt;n&gt;S&lt;n&gt;T&lt;n&gt;" from database
    ''' indexes, stopping at the first level that is not found. Example: material 3, size 5, type 2
    ''' gives "M3S5T2"; a known material with an unknown size gives just "M3"; an unknown material
    ''' returns NoneSelectedText. Unlike GetPipeMST, the strings are not trimmed before lookup.
    ''' </summary>
    Friend Function BuildMSTString(ByRef MatName As String, ByRef MatSize As String, ByRef MatType As String) As String
        Dim NumberIndex As Integer

        If EXE_Mode Then On Error Resume Next

        NumberIndex = GetMatNameIndex(MatName)
        If NumberIndex = 0 Then
            Return NoneSelectedText
        Else
            BuildMSTString = "M" & ToSTR(NumberIndex)
            With ComponentData.PipeMaterialList(NumberIndex)
                ' NumberIndex is reused for each level; the material index has already been
                ' written into the string, so overwriting it with the size index loses nothing.
                NumberIndex = .GetSizeIndex(MatSize)
                If NumberIndex > 0 Then
                    BuildMSTString = BuildMSTString & "S" & ToSTR(NumberIndex)
                    With .PipeSize(NumberIndex)
                        NumberIndex = .GetTypeIndex(MatType)
                        If NumberIndex > 0 Then
                            BuildMSTString = BuildMSTString & "T" & ToSTR(NumberIndex)
                        End If
                    End With
                End If
            End With
        End If

        Return BuildMSTString
    End Function

#End Region

#Region "Pipe diamter for workspace"

    ''' <summary>
    ''' Chooses an abrupt or conical area-change loss correlation. Angles of 0 and 180 both count as
    ''' a straight run and use the abrupt forms; any other angle is passed to the conical forms.
    ''' Options 2 and 3 invert AreaRatio first, e.g. 0.5 becomes 2 for K_Expansion_Abrupt, and skip
    ''' the call when AreaRatio is 0 or negative, leaving the Single's default result of 0. Any
    ''' option other than 1 to 4 also returns 0.
    ''' </summary>
    Friend Function Calc_PipeAreaChange_K(opt_value As Integer, Angle As Integer, AreaRatio As Single) As Single
        Dim theta As Single
        theta = Angle

        If Angle = 0 Or Angle = 180 Then 'The effective angle is zero if this is a straight run (angle=0 or 180)
            Select Case opt_value
                Case 1 'Gradual Contraction
                    Calc_PipeAreaChange_K = K_Contraction_Abrupt(AreaRatio)
                Case 2 'Gradual Expansion
                    If AreaRatio > 0 Then
                        Calc_PipeAreaChange_K = K_Expansion_Abrupt(1 / AreaRatio)
                    End If
                Case 3 'Non-Const-Velocity Gradual Contraction
                    If AreaRatio > 0 Then
                        Calc_PipeAreaChange_K = K_Contraction_Abrupt(1 / AreaRatio)
                    End If
                Case 4 'Non-Const-Velocity Gradual Expansion
                    Calc_PipeAreaChange_K = K_Expansion_Abrupt(AreaRatio)
            End Select
        Else
            Select Case opt_value
                Case 1 'Gradual Contraction
                    Calc_PipeAreaChange_K = K_Contraction_Conical(AreaRatio, theta)
                Case 2 'Gradual Expansion
                    If AreaRatio > 0 Then
                        Calc_PipeAreaChange_K = K_Expansion_Conical(1 / AreaRatio, theta)
                    End If
                Case 3 'Non-Const-Velocity Gradual Contraction
                    If AreaRatio > 0 Then
                        Calc_PipeAreaChange_K = K_Contraction_Conical(1 / AreaRatio, theta)
                    End If
                Case 4 'Non-Const-Velocity Gradual Expansion
                    Calc_PipeAreaChange_K = K_Expansion_Conical(AreaRatio, theta)
            End Select
        End If
    End Function

    ''' <summary>
    ''' Recomputes the workspace's largest and smallest pipe inner diameter in feet, skipping pipes
    ''' whose ID has no units. GetPipeThickness reads these two values in VaryThickness_All mode, so
    ''' this must run after diameters change. If no pipe qualifies, the sentinels stay with
    ''' MaxDiameter below MinDiameter, which GetPipeThickness then treats as an empty range.
    ''' </summary>
    Public Sub FindMaxMinDia()
        Dim PipeIndex As Integer
        Dim Dim1 As Single
        ComponentData.WorkspacePref.MaxDiameter = -9.999999E+06
        ComponentData.WorkspacePref.MinDiameter = 9.999999E+06
        For PipeIndex = 1 To MaxPipeIndex
            If UnitsExist(PipeObj(PipeIndex).IDUnits) Then
                With PipeObj(PipeIndex)
                    ' The stored ID is in its own units; multiplying by Convert_To_Feet gives
                    ' feet, so pipes in different units compare correctly.
                    Dim1 = Convert_To_Feet(.IDUnits) * .ID
                    If Dim1 > ComponentData.WorkspacePref.MaxDiameter Then ComponentData.WorkspacePref.MaxDiameter = Dim1
                    If Dim1 < ComponentData.WorkspacePref.MinDiameter Then ComponentData.WorkspacePref.MinDiameter = Dim1
                End With
            End If
        Next PipeIndex
    End Sub

    ''' <summary>
    ''' Finds the evenly spaced station nearest a distance along the pipe and returns both its index
    ''' (0 to NSections) and its distance in feet. Example: 100 ft, 4 sections (25 ft apart), user
    ''' distance 60 ft: the walk advances past 0 and 25 ft, reaches 50 ft, then keeps station 2
    ''' because 60 is 10 ft from 50 but 15 ft from 75. A tie advances to the farther station,
    ''' distances past the end give the last station, and negative distances give station 0.
    ''' </summary>
    Friend Sub FindClosestPipeStation(ByRef PipeIndex As Integer, ByRef UserLengthFt As Single, ByRef PipeStation As Integer, ByRef StationLengthFt As Single)
        Dim StationLengthDelta As Single
        Dim Length1 As Single
        Dim Length2 As Single
        Dim Dif1 As Single
        Dim Dif2 As Single
        Dim StationIndex As Long
        Dim ClosestStation As Long

        If PipeIndex = 0 Then Exit Sub
        With PipeObj(PipeIndex)
            ' A pipe with no sections has only station 0 at 0 ft; this also keeps the division
            ' below from using a zero divisor.
            If .NSections = 0 Then
                PipeStation = 0
                StationLengthFt = 0
                Exit Sub
            End If

            StationLengthDelta = .LengthTotalFeet / CSingle(CStr(.NSections), False, False)

            Length1 = 0
            ClosestStation = 0
            For StationIndex = 0 To .NSections - 1
                Length2 = (StationIndex + 1) * StationLengthDelta
                Dif1 = Math.Abs(UserLengthFt - Length1)
                Dif2 = Math.Abs(UserLengthFt - Length2)
                ' Length1 is the last station accepted and Length2 the next one; once Length1 is
                ' nearer, Length2 only moves further from the target, so later passes never
                ' advance again.
                If Dif1 < Dif2 Then
                    'Closest Station is same as last station
                    StationLengthFt = Length1
                Else
                    ClosestStation = ClosestStation + 1
                    Length1 = Length2
                    StationLengthFt = Length1
                End If
            Next StationIndex

            PipeStation = ClosestStation
        End With
    End Sub

#End Region

#Region "Pipe Meta Units String"

    ''' <summary>
    ''' Returns the array index, not the number, of the pipe whose Number follows the current one. A
    ''' positive CurrentIndex searches for the next higher Number and wraps to the lowest; a
    ''' negative value means the pipe at index -CurrentIndex and searches for the next lower Number,
    ''' wrapping to the highest. Example with numbers 5, 2, 9 at indexes 1 to 3: from index 2 the
    ''' result is 1, from index 3 it wraps to 2, and -2 wraps to 3.
    ''' </summary>
    Public Function FindNextPipe(CurrentIndex As Integer) As Integer
        Dim JctIndex As Integer
        Dim TestNumber As Integer
        Dim ClosestPipe As Integer

        If CurrentIndex > 0 Then
            ' 99999 is both the starting upper bound and the "nothing found" marker, so pipe
            ' numbers at or above it never count as a forward match.
            TestNumber = 99999
            For JctIndex = 1 To MaxPipeIndex
                ' A pipe qualifies when its number is above the current one and no larger than the
                ' best so far; a number exactly one higher ends the search at once.
                If PipeObj(JctIndex).Number > PipeObj(CurrentIndex).Number And _
                    PipeObj(JctIndex).Number <= TestNumber Then
                    'If j number is consecutive, then done. If not keep track of
                    'the closest one and keep looking.
                    If PipeObj(JctIndex).Number = PipeObj(CurrentIndex).Number + 1 Then
                        FindNextPipe = JctIndex
                        Exit Function
                    End If
                    TestNumber = PipeObj(JctIndex).Number
                    ClosestPipe = JctIndex
                End If
            Next JctIndex
            If TestNumber < 99999 Then
                FindNextPipe = ClosestPipe
                Exit Function
            Else
                'Must be at end of list, try going back to beginning of the list.
                For JctIndex = 1 To MaxPipeIndex
                    'If j number is 1, then must be the last one or only on in list.
                    If PipeObj(JctIndex).Number < TestNumber Then
                        ' During the wrap, number 1 is the lowest possible, so finding it ends the
                        ' search; otherwise the loop keeps the smallest number seen.
                        If PipeObj(JctIndex).Number = 1 Then
                            FindNextPipe = JctIndex
                            Exit Function
                        End If
                        TestNumber = PipeObj(JctIndex).Number
                        ClosestPipe = JctIndex
                    End If
                Next JctIndex
                FindNextPipe = ClosestPipe
                Exit Function
            End If
        Else
            ' Backward search mirrors the forward one: 0 is the "nothing found" marker and the
            ' largest number below the current one wins, with a number exactly one lower ending
            ' the search.
            TestNumber = 0
            For JctIndex = 1 To MaxPipeIndex
                If PipeObj(JctIndex).Number < PipeObj(-CurrentIndex).Number And _
                    PipeObj(JctIndex).Number > TestNumber Then
                    If PipeObj(JctIndex).Number = PipeObj(-CurrentIndex).Number - 1 Then
                        FindNextPipe = JctIndex
                        Exit Function
                    End If
                    TestNumber = PipeObj(JctIndex).Number
                    ClosestPipe = JctIndex
                End If
            Next JctIndex
            If TestNumber > 0 Then
                FindNextPipe = ClosestPipe
                Exit Function
            Else
                'Must be at end of list, try going back to beginning of the list.
                For JctIndex = 1 To MaxPipeIndex
                    'If j number is 32000, then must be the last one or only on in list.
                    If PipeObj(JctIndex).Number > TestNumber Then
                        ' When nothing lower exists, the wrap returns the pipe with the highest
                        ' number.
                        TestNumber = PipeObj(JctIndex).Number
                        ClosestPipe = JctIndex
                    End If
                Next JctIndex
                FindNextPipe = ClosestPipe
                Exit Function
            End If
        End If

    End Function

    ''' <summary>
    ''' An empty string gives 0, and a string with no "Angle=" gives 180, which
    ''' Calc_PipeAreaChange_K treats as a straight run. Example: "Angle=45 AR=0.5" gives 45. The
    ''' value ends at the first space, or else at a tab, or at the end of the string.
    ''' </summary>
    Public Function GetAngleInStr(ByVal InString As String) As Integer
        Dim StartLoc As Integer

        If String.IsNullOrEmpty(InString) Then
            GetAngleInStr = 0
            Exit Function
        End If

        StartLoc = InString.IndexOf("Angle=")
        If StartLoc = -1 Then
            GetAngleInStr = 180
            Exit Function
        End If
        ' Skips the six characters of "Angle=" and surrounding blanks. IndexOf is case-sensitive,
        ' so "angle=" is not found and gives the straight-run value 180.
        InString = InString.Substring(StartLoc + 6).Trim()

        StartLoc = InString.IndexOf(" ")
        If StartLoc = -1 Then
            StartLoc = InString.IndexOf(vbTab)
            If StartLoc = -1 Then StartLoc = InString.Length
        End If

        InString = InString.Substring(0, StartLoc).Trim()
        ' Only the first token is converted, so any text after the value is ignored.
        GetAngleInStr = CInteger(InString, False)

    End Function

    ''' <summary>
    ''' Example: "Angle=45 AR=0.5 " gives 0.5; the value ends at the first space or tab, or at the end of the string.
    ''' </summary>
    Public Function GetARInStr(ByVal InString As String) As Single
        Dim StartLoc As Integer

        If String.IsNullOrEmpty(InString) Then
            GetARInStr = 0
            Exit Function
        End If

        ' Skips the three characters of "AR=" and surrounding blanks; IndexOf is case-sensitive
        ' here as well.
        StartLoc = InString.IndexOf("AR=")
        InString = InString.Substring(StartLoc + 3).Trim()

        StartLoc = InString.IndexOf(" ")
        If StartLoc = -1 Then
            StartLoc = InString.IndexOf(vbTab)
            If StartLoc = -1 Then StartLoc = InString.Length
        End If

        InString = InString.Substring(0, StartLoc).Trim()
        ' The token up to the first space (or tab, or end of string) is converted to Single.
        GetARInStr = CSingle(InString, False, False)

    End Function

    ''' <summary>
    ''' Returns the drawing line thickness for a pipe. An explicit PipeThickness of 0 or more is
    ''' returned unchanged; otherwise the workspace's VaryThickness setting decides between a fixed
    ''' base thickness (never below 1) and a thickness stepped by inner diameter. The stepped modes
    ''' read MaxDiameter/MinDiameter from FindMaxMinDia, or the DiaThickValues table, so those must
    ''' be current.
    ''' </summary>
    Public Function GetPipeThickness(ByVal pipeindex As Pipe_Cls) As Integer
        Dim ThickIncr As Single
        Dim MinD As Single
        Dim Dum1 As Integer
        Dim IDft As Single

        If EXE_Mode Then On Error Resume Next

        With pipeindex
            If .PipeThickness >= 0 Then
                GetPipeThickness = .PipeThickness
                Exit Function
            End If
            ' Without ID units the diameter cannot be compared, so the fixed base thickness is
            ' used, raised to at least 1.
            If ComponentData.WorkspacePref.VaryThickness = VaryThicknessEnum.VaryThickness_None Or .IDUnits = "None" Then
                Dum1 = ComponentData.WorkspacePref.PipeLineThickness
                If Dum1 < 1 Then Dum1 = 1
                GetPipeThickness = Dum1
                Exit Function
            End If

            'Find the thickness increment.
            If ComponentData.WorkspacePref.VaryThickness = VaryThicknessEnum.VaryThickness_All Then
                ' Splits the overall diameter range into PipeLineThickness equal steps, e.g. 0.5
                ' ft to 2.5 ft with thickness 4 gives steps of 0.5 ft.
                ThickIncr = (ComponentData.WorkspacePref.MaxDiameter - ComponentData.WorkspacePref.MinDiameter) / ComponentData.WorkspacePref.PipeLineThickness
                MinD = ComponentData.WorkspacePref.MinDiameter
            Else
                ' DiaThickValues(1, *) holds the two diameters and DiaThickValues(2, *) the two
                ' thicknesses, so the step is diameter change per unit of thickness, e.g. (2.5 -
                ' 0.5) / (5 - 1) = 0.5 ft.
                ThickIncr = (ComponentData.WorkspacePref.DiaThickValues(1, 2) - ComponentData.WorkspacePref.DiaThickValues(1, 1)) / (ComponentData.WorkspacePref.DiaThickValues(2, 2) - ComponentData.WorkspacePref.DiaThickValues(2, 1))
                MinD = ComponentData.WorkspacePref.DiaThickValues(1, 1)
            End If

            'If too small a range, then just use pipeline tickness.
            If ThickIncr <= 0 Then
                ' A zero or negative step covers equal diameters and the FindMaxMinDia sentinels
                ' left when no pipe had units; the base thickness is used instead of dividing.
                Dum1 = ComponentData.WorkspacePref.PipeLineThickness
                If Dum1 < 1 Then Dum1 = 1
                GetPipeThickness = Dum1
                Exit Function
            End If

            IDft = .IDFeet(diaChangeEnum.diaInput)
            ' Int floors toward negative infinity. With a 0.5 ft step and 0.5 ft minimum, an ID of
            ' 1.2 ft gives Int(1.4) + 1 = 2, and an ID below the minimum gives 0 or less, which
            ' the clamps below raise.
            Dum1 = CInt(Int((IDft - MinD) / ThickIncr) + 1)
            If ComponentData.WorkspacePref.VaryThickness = VaryThicknessEnum.VaryThickness_All Then
                ' In "all" mode the result is clamped to 1 through PipeLineThickness, so an ID of
                ' 2.5 ft (computed 5) is drawn at 4.
                If Dum1 <= 0 Then Dum1 = 1
                If Dum1 > ComponentData.WorkspacePref.PipeLineThickness Then Dum1 = ComponentData.WorkspacePref.PipeLineThickness
            Else
                ' In table mode the result is clamped to the table's thickness range; the final
                ' check still enforces at least 1.
                If Dum1 < ComponentData.WorkspacePref.DiaThickValues(2, 1) Then Dum1 = CInt(ComponentData.WorkspacePref.DiaThickValues(2, 1))
                If Dum1 > ComponentData.WorkspacePref.DiaThickValues(2, 2) Then Dum1 = CInt(ComponentData.WorkspacePref.DiaThickValues(2, 2))
            End If

            If Dum1 < 1 Then Dum1 = 1
            GetPipeThickness = Dum1
        End With

    End Function

    ''' <summary>
    ''' Reads an integer quantity from the text after the last tab in a list item's name, e.g.
    ''' "Elbow&lt;TAB&gt;3" gives 3, and returns 0 when there is no such tab. A negative Index
    ''' returns the Integer default of 0 without touching the list.
    ''' </summary>
    Public Function GetQuantity(ByRef List1 As AFTListBox, ByVal Index As Integer) As Integer
        Dim StartLoc As Integer
        Dim InString As String
        Dim TabString As String

        If Index < 0 Then Exit Function

        InString = List1.AFTList(Index).Name.Trim
        ' Trim removes leading and trailing tabs as well as spaces, so a trailing tab with nothing
        ' after it does not count.
        If String.IsNullOrEmpty(InString) Then GoTo NoQuantity

        ' Scans backwards from the last character until a tab or the first character is reached.
        StartLoc = InString.Length - 1
        Do Until InString.Substring(StartLoc, 1) = vbTab Or StartLoc = 0
            StartLoc = StartLoc - 1
        Loop

        ' A tab at position 0 or 1 counts as no quantity, as does reaching the start without
        ' finding a tab.
        If StartLoc > 1 Then
            TabString = InString.Substring(StartLoc + 1).Trim
            GetQuantity = CInteger(TabString, False)
        Else
NoQuantity:
            GetQuantity = 0
        End If

    End Function

    ''' <summary>
    ''' Labels for roughness/friction model codes 0 to 10; any other code returns Nothing.
    ''' Load_Roughness_Text stores these same codes as combo values.
    ''' </summary>
    Public Function GetRoughText(ByRef Index As Integer) As String
        Select Case Index
            Case 0
                GetRoughText = "Absolute Roughness"
            Case 1
                GetRoughText = "Relative Roughness"
            Case 2
                GetRoughText = "Hydraulically Smooth"
            Case 3
                GetRoughText = "Hazen-Williams Factor"
            Case 4
                GetRoughText = "Explicit Friction Factor"
            Case 5
                GetRoughText = "MIT Equation - Crude Oil"
            Case 6
                GetRoughText = "Miller Turbulent"
            Case 7
                GetRoughText = "Frictionless"
            Case 8
                GetRoughText = "Weymouth"
            Case 9
                GetRoughText = "Panhandle"
            Case 10
                GetRoughText = "Resistance"
        End Select

    End Function

#End Region

#Region "Viscosity and stock data"

    ''' <summary>
    ''' Sets k by pulp type 0 to 7, the range LoadBHStockTextIntoCombo lists; any other type leaves
    ''' the caller's k unchanged because it is ByRef.
    ''' </summary>
    Public Sub GetStockCoeffBH(ByRef PulpType As Integer, ByRef k As Single)

        Select Case PulpType
            Case 0
                k = 0.9
            Case 1
                k = 1
            Case 2
                k = 0.9
            Case 3
                k = 0.9
            Case 4
                k = 1.42
            Case 5
                k = 0.9
            Case 6
                k = 1
            Case 7
                k = 1
        End Select

    End Sub

    ''' <summary>
    ''' Sets six coefficients by pulp type 0 to 20, the range LoadDuffyStockText lists; any other
    ''' type leaves all ByRef outputs unchanged. Several types share identical sets, e.g. types 2, 3
    ''' and 5, while types 0 and 1 differ only in KPrime and sigma.
    ''' </summary>
    Public Sub GetStockCoeffDuffy(ByRef PulpType As Integer, ByRef alpha As Single, ByRef BETA As Single, ByRef GAMMA As Single, ByRef k As Single, ByRef sigma As Single, ByRef KPrime As Single)

        Select Case PulpType
            Case 0 'Bleached Kraft
                k = 970
                alpha = 0.31
                BETA = 1.81
                GAMMA = -1.34
                ' For most types KPrime is written as a figure divided by 1000, e.g. 240 / 1000 =
                ' 0.24.
                KPrime = 240 / 1000
                sigma = 1.5
            Case 1 'Unbleached Kraft
                k = 970
                alpha = 0.31
                BETA = 1.81
                GAMMA = -1.34
                KPrime = 180 / 1000
                sigma = 1.45
            Case 2 'Chemi Thermo Mechanical
                k = 1291
                alpha = 0.36
                BETA = 1.89
                GAMMA = -1.33
                KPrime = 300 / 1000
                sigma = 1.2
            Case 3 'Kimono Stock
                k = 1291
                alpha = 0.36
                BETA = 1.89
                GAMMA = -1.33
                KPrime = 300 / 1000
                sigma = 1.2
            Case 4 'Alum Precip
                k = 369
                alpha = 0.43
                BETA = 2.31
                GAMMA = -1.2
                KPrime = 180 / 1000
                sigma = 1.8
            Case 5 'Sheet Stock
                k = 1291
                alpha = 0.36
                BETA = 1.89
                GAMMA = -1.33
                KPrime = 300 / 1000
                sigma = 1.2
            Case 6 'News Print
                k = 236
                alpha = 0.27
                BETA = 1.78
                GAMMA = -1.08
                KPrime = 210 / 1000
                sigma = 1.3
            Case 7 'Pulp (Chlorine Bleached)
                k = 1036
                alpha = 0.31
                BETA = 1.81
                GAMMA = -1.34
                KPrime = 150 / 1000
                sigma = 1.8
            Case 8 'Pulp (Oxygen Bleached)
                k = 1874
                alpha = 0.31
                BETA = 1.81
                GAMMA = -1.34
                KPrime = 230 / 1000
                sigma = 1.8
            Case 9 'Integrated Produce (Chlorine Dioxide Bleached)
                k = 1334
                alpha = 0.31
                BETA = 1.81
                GAMMA = -1.34
                KPrime = 230 / 1000
                sigma = 1.65
            Case 10 'Integrated Produce (Prehydrolyzed Kraft)
                k = 1246
                alpha = 0.31
                BETA = 1.81
                GAMMA = -1.34
                KPrime = 260 / 1000
                sigma = 1.9
            Case 11 'Sulfate Aracauria
                k = 1301
                alpha = 0.31
                BETA = 1.81
                GAMMA = -1.34
                KPrime = 300 / 1000
                sigma = 1.85
            Case 12 'Pulp (Bleached Kraft)
                k = 1301
                alpha = 0.31
                BETA = 1.81
                GAMMA = -1.34
                KPrime = 270 / 1000
                sigma = 1.5
            Case 13 'St. Croix Mustachini
                k = 113
                alpha = 0.36
                BETA = 1.91
                GAMMA = -0.82
                ' Types 13 to 17 give KPrime directly as 1.22 and share sigma 1.4.
                KPrime = 1.22
                sigma = 1.4
            Case 14 'St. Croix Thickner
                k = 143
                alpha = 0.18
                BETA = 2.34
                GAMMA = -1.09
                KPrime = 1.22
                sigma = 1.4
            Case 15 'Ward Paper Sludge (Thickner)
                k = 196
                alpha = 0.23
                BETA = 2.21
                GAMMA = -1.29
                KPrime = 1.22
                sigma = 1.4
            Case 16 'Petrox Black Liquor
                k = 87
                alpha = 0.32
                BETA = 2.19
                GAMMA = -1.16
                KPrime = 1.22
                sigma = 1.4
            Case 17 'Mint Hydrosemic Rapids
                k = 82
                alpha = 0.27
                BETA = 2.37
                GAMMA = -0.85
                KPrime = 1.22
                sigma = 1.4
            Case 18 '"70% Bleached Kraft"
                k = 235
                alpha = 0.36
                BETA = 2.14
                GAMMA = -1.04
                KPrime = 260 / 1000
                sigma = 1.6
            Case 19 '"80% Bleached Kraft + 20% Ground Wood + Bleached"
                k = 646
                alpha = 0.36
                BETA = 1.89
                GAMMA = -1.33
                KPrime = 300 / 1000
                sigma = 1.2
            Case 20 '"Paper Stock - 60% Sheet Stock + 40% Paper Sludge Stock"
                k = 1438
                alpha = 0.36
                BETA = 1.89
                GAMMA = -1.33
                KPrime = 300 / 1000
                sigma = 1.2
        End Select

    End Sub

#End Region

#Region "Pipe Material M,S,T"

    ''' <summary>
    ''' Returns the database inner diameter and its units for the pipe's material, size and type.
    ''' TrueDiameter is -1 when the triple is not found, and TrueDiameterUnits is then left
    ''' unchanged.
    ''' </summary>
    Public Sub GetTrueSize(ByRef PipeIndex As Integer, ByRef TrueDiameter As Single, ByRef TrueDiameterUnits As String)
        Dim NumberIndex As Integer
        Dim SizeIndex As Integer
        Dim TypeIndex As Integer

        TrueDiameter = -1
        With PipeObj(PipeIndex)
            GetPipeMST(.Material, .Size, .MaterialType, NumberIndex, SizeIndex, TypeIndex)
            ' GetPipeMST zeroes the name index whenever size or type is missing, so this single
            ' test covers all three levels.
            If NumberIndex = 0 Then Exit Sub
            With ComponentData.PipeMaterialList(NumberIndex).PipeSize(SizeIndex).PipeType(TypeIndex)
                TrueDiameter = .ID
                TrueDiameterUnits = .IDUnits
            End With
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Filter for pipe lists: all pipes, only pipes that are not junction connectors, or only
    ''' junction connectors.
    ''' </summary>
    Friend Enum pipeListLoadType
        All = 0
        NormalPipes = 1
        JctConnectors = 2
    End Enum

#Region "Common Diagram Functions"

    ''' <summary>
    ''' Fills the list in ascending pipe-number order with "number&lt;TAB&gt;name" entries. Numbers
    ''' are sorted first and each is mapped back to its array index through PipeIndexFromTag. Each
    ''' entry's value is the pipe number when ItemDataTag is True and the array index otherwise, so
    ''' callers must read values the same way. loadType filters connectors, and
    ''' AllTransientDataRequired keeps only pipes whose TransientOutputType is TransientOutputNone.
    ''' </summary>
    Friend Sub LoadPipesIntoList(ByRef LST_Pipes As AFTListBox, ByRef SelectWorkspace As Boolean, Optional ByRef ItemDataTag As Boolean = False, Optional ByRef AllTransientDataRequired As Boolean = False, Optional loadType As pipeListLoadType = pipeListLoadType.All)
        'Loads pipe names to the given list.  Also sorts the list by number.
        Dim PipeNumber As Integer
        Dim PipeIndex As Integer
        Dim SortPipeNumbers() As Integer

        'SortPipeNumbers are used just so that the list can be sorted by number.
        If EXE_Mode Then On Error Resume Next
        If MaxPipeIndex > 0 Then
            ' Slot 0 is left at 0; slots 1 to MaxPipeIndex hold the pipe numbers that
            ' Sort_Integer_Array orders using MaxPipeIndex as the count.
            ReDim SortPipeNumbers(MaxPipeIndex)
            For PipeIndex = 1 To MaxPipeIndex
                SortPipeNumbers(PipeIndex) = PipeObj(PipeIndex).Number
            Next PipeIndex
        End If
        Sort_Integer_Array(SortPipeNumbers, MaxPipeIndex)


        With LST_Pipes
            ' The list is hidden while entries are added and shown again once BindEnd has run.
            .Visible = False
            .BindStart()

            For PipeNumber = 1 To MaxPipeIndex
                PipeIndex = PipeIndexFromTag(SortPipeNumbers(PipeNumber))
                If loadType = pipeListLoadType.All Or (loadType = pipeListLoadType.NormalPipes And PipeObj(PipeIndex).isJctConnector = False) Or (loadType = pipeListLoadType.JctConnectors And PipeObj(PipeIndex).isJctConnector = True) Then
                    If AllTransientDataRequired = False Or PipeObj(PipeIndex).TransientOutputType = transientOutputTypeEnum.TransientOutputNone Then
                        If ItemDataTag Then
                            .AFTListAdd(ToSTR(SortPipeNumbers(PipeNumber)) & ControlChars.Tab & PipeObj(PipeIndex).Name, SortPipeNumbers(PipeNumber))
                        Else
                            .AFTListAdd(ToSTR(SortPipeNumbers(PipeNumber)) & ControlChars.Tab & PipeObj(PipeIndex).Name, PipeIndex)
                        End If
                        If SelectedObjs.NumSelectedPipes > 0 Then
                            If SelectWorkspace Then
                                ' Each selected pipe moves SelectedIndex to the entry just added,
                                ' so the last selected pipe in number order is the one left
                                ' selected here.
                                If IsPipeSelected(PipeIndex) = TrueValue Then .SelectedIndex = .AFTList.Count - 1
                            End If
                        End If
                    End If
                End If
            Next PipeNumber

            .BindEnd()
            .Visible = True
            ' After filling, SelectedIndex is set to the first entry whenever any pipe exists.
            If MaxPipeIndex > 0 Then .SelectedIndex = 0
        End With

    End Sub

    ''' <summary>
    ''' Checked-list version of the loader: same ordering, text and value rules, plus an optional
    ''' layer filter. Instead of selecting rows, it ticks the boxes of pipes selected on the
    ''' workspace, and it finishes with no row highlighted.
    ''' </summary>
    Friend Sub LoadPipesIntoList(ByRef LST_Pipes As AFTCheckedListBox, ByRef SelectWorkspace As Boolean, Optional ByRef ItemDataTag As Boolean = False, Optional ByRef AllTransientDataRequired As Boolean = False, Optional loadType As pipeListLoadType = pipeListLoadType.All, Optional LayerID As Integer = -1)
        'Loads pipe names to the given list.  Also sorts the list by number.
        Dim PipeNumber As Integer
        Dim Index As Integer
        Dim PipeIndex As Integer
        Dim SortPipeNumbers() As Integer

        'SortPipeNumbers are used just so that the list can be sorted by number.
        If EXE_Mode Then On Error Resume Next
        If MaxPipeIndex > 0 Then
            ReDim SortPipeNumbers(MaxPipeIndex)
            For PipeIndex = 1 To MaxPipeIndex
                SortPipeNumbers(PipeIndex) = PipeObj(PipeIndex).Number
            Next PipeIndex
        End If
        Sort_Integer_Array(SortPipeNumbers, MaxPipeIndex)


        With LST_Pipes
            .Visible = False
            .BindStart()
            For PipeNumber = 1 To MaxPipeIndex
                PipeIndex = PipeIndexFromTag(SortPipeNumbers(PipeNumber))
                If loadType = pipeListLoadType.All Or (loadType = pipeListLoadType.NormalPipes And PipeObj(PipeIndex).isJctConnector = False) Or (loadType = pipeListLoadType.JctConnectors And PipeObj(PipeIndex).isJctConnector = True) Then
                    ' A LayerID above 0 skips pipes not in that layer; PipeExistsInLayer is given
                    ' the pipe number, not the index.
                    If LayerID > 0 Then
                        If PipeExistsInLayer(LayerID, SortPipeNumbers(PipeNumber)) = False Then Continue For
                    End If

                    If AllTransientDataRequired = False Or PipeObj(PipeIndex).TransientOutputType = transientOutputTypeEnum.TransientOutputNone Then
                        If ItemDataTag Then
                            .AFTListAdd(ToSTR(SortPipeNumbers(PipeNumber)) & ControlChars.Tab & PipeObj(PipeIndex).Name, SortPipeNumbers(PipeNumber))
                        Else
                            .AFTListAdd(ToSTR(SortPipeNumbers(PipeNumber)) & ControlChars.Tab & PipeObj(PipeIndex).Name, PipeIndex)
                        End If
                    End If
                End If
            Next PipeNumber
            .BindEnd()

            'Figure out which pipes are selected from workspace and check their names in the list
            If .Items.Count > 0 Then
                If SelectWorkspace Then
                    For PipeNumber = 1 To .AFTList.Count
                        If SelectedObjs.NumSelectedPipes > 0 Then
                            ' The stored value is a pipe number when ItemDataTag is True, so it is
                            ' mapped back to an index before IsPipeSelected; AFTListGetIndex then
                            ' finds the row holding that value.
                            PipeIndex = .AFTList(PipeNumber - 1).Value 'Get the saved PipeNumber from AFTList.Value
                            If ItemDataTag Then
                                Index = PipeIndexFromTag(PipeIndex)
                                If IsPipeSelected(Index) = TrueValue Then .SetItemChecked(.AFTListGetIndex(PipeIndex), True)
                            Else
                                If IsPipeSelected(PipeIndex) = TrueValue Then .SetItemChecked(.AFTListGetIndex(PipeIndex), True)
                            End If
                        End If
                    Next PipeNumber
                End If
            End If

            .Visible = True
        End With

        LST_Pipes.SelectedIndex = -1
    End Sub


    ''' <summary>
    ''' Like the checked-list loader, but pipes that fail the transient-output test are kept and
    ''' prefixed with "*" instead of being dropped. There is no connector or layer filter.
    ''' </summary>
    Friend Sub LoadPipesIntoListDisabled(ByRef LST_Pipes As AFTCheckedListBox, ByRef SelectWorkspace As Boolean, Optional ByRef ItemDataTag As Boolean = False, Optional ByRef AllTransientDataRequired As Boolean = False)
        'Loads pipe names to the given list.  Also sorts the list by number.
        Dim PipeNumber As Integer
        Dim Index As Integer
        Dim PipeIndex As Integer
        Dim SortPipeNumbers() As Integer

        'SortPipeNumbers are used just so that the list can be sorted by number.
        If EXE_Mode Then On Error Resume Next
        If MaxPipeIndex > 0 Then
            ReDim SortPipeNumbers(MaxPipeIndex)
            For PipeIndex = 1 To MaxPipeIndex
                SortPipeNumbers(PipeIndex) = PipeObj(PipeIndex).Number
            Next PipeIndex
        End If
        Sort_Integer_Array(SortPipeNumbers, MaxPipeIndex)

        With LST_Pipes
            .Visible = False
            .BindStart()
            For PipeNumber = 1 To MaxPipeIndex
                PipeIndex = PipeIndexFromTag(SortPipeNumbers(PipeNumber))
                If AllTransientDataRequired = False Or PipeObj(PipeIndex).TransientOutputType = transientOutputTypeEnum.TransientOutputNone Then
                    If ItemDataTag Then
                        .AFTListAdd(ToSTR(SortPipeNumbers(PipeNumber)) & ControlChars.Tab & PipeObj(PipeIndex).Name, SortPipeNumbers(PipeNumber))
                    Else
                        .AFTListAdd(ToSTR(SortPipeNumbers(PipeNumber)) & ControlChars.Tab & PipeObj(PipeIndex).Name, PipeIndex)
                    End If
                Else
                    If ItemDataTag Then
                        .AFTListAdd("*" & SortPipeNumbers(PipeNumber).ToString() & ControlChars.Tab & PipeObj(PipeIndex).Name, SortPipeNumbers(PipeNumber))
                    Else
                        .AFTListAdd("*" & SortPipeNumbers(PipeNumber).ToString() & ControlChars.Tab & PipeObj(PipeIndex).Name, PipeIndex)
                    End If
                End If
            Next PipeNumber
            .BindEnd()

            If SelectWorkspace Then
                For PipeNumber = 1 To .AFTList.Count
                    If SelectedObjs.NumSelectedPipes > 0 Then
                        PipeIndex = .AFTList(PipeNumber - 1).Value 'Get the saved PipeNumber from AFTList.Value
                        If ItemDataTag Then
                            Index = PipeIndexFromTag(PipeIndex)
                            If IsPipeSelected(Index) = TrueValue Then .SetItemChecked(.AFTListGetIndex(PipeIndex), True)
                        Else
                            If IsPipeSelected(PipeIndex) = TrueValue Then .SetItemChecked(.AFTListGetIndex(PipeIndex), True)
                        End If
                    End If
                Next PipeNumber
            End If

            .Visible = True
        End With

        LST_Pipes.SelectedIndex = -1
    End Sub


    ''' <summary>
    ''' Fills a combo in ascending pipe-number order using each pipe's NumberAndName text.
    ''' ItemDataTag defaults to True here, so values are pipe numbers unless the caller asks for
    ''' array indexes. The first entry is selected, or none when there are no pipes.
    ''' </summary>
    Friend Sub LoadPipesIntoCombo(ByRef LST_Pipes As AFTComboBox, Optional ByRef ItemDataTag As Boolean = True)
        'Loads pipe names to the given list.  Also sorts the list by number.
        Dim PipeNumber As Integer
        Dim PipeIndex As Integer
        Dim SortPipeNumbers() As Integer

        If EXE_Mode Then On Error Resume Next

        'SortPipeNumbers are used just so that the list can be sorted by number.
        If MaxPipeIndex > 0 Then
            ReDim SortPipeNumbers(MaxPipeIndex)
            For PipeIndex = 1 To MaxPipeIndex
                SortPipeNumbers(PipeIndex) = PipeObj(PipeIndex).Number
            Next PipeIndex
        End If
        Sort_Integer_Array(SortPipeNumbers, MaxPipeIndex)

        With LST_Pipes
            .BindStart()
            For PipeNumber = 1 To MaxPipeIndex
                PipeIndex = PipeIndexFromTag(SortPipeNumbers(PipeNumber))
                If ItemDataTag Then
                    .AFTListAdd(PipeObj(PipeIndex).NumberAndName(False, 1, False), SortPipeNumbers(PipeNumber))
                Else
                    .AFTListAdd(PipeObj(PipeIndex).NumberAndName(False, 1, False), PipeIndex)
                End If
            Next PipeNumber
            .BindEnd()
            If MaxPipeIndex > 0 Then
                .SelectedIndex = 0
            Else
                .SelectedIndex = -1
            End If
        End With

    End Sub

    ''' <summary>
    ''' Returns TrueValue or FalseValue rather than a Boolean; callers compare the result with
    ''' TrueValue.
    ''' </summary>
    Friend Function IsPipeSelected(ByRef PipeIndex As Integer) As Integer
        'Check to see if give pipe is located in current selected pipe list.

        If SelectedObjs.ContainsPipe(PipeIndex) Then
            IsPipeSelected = TrueValue
        Else
            IsPipeSelected = FalseValue
        End If
    End Function

#End Region

#Region "Solver parameter strings"

    ''' <summary>
    ''' Adds roughness models in display order 0, 1, 2, 3, 4, 10, 7, 5, 6, so positions do not match
    ''' codes and callers must select by value. Codes 8 and 9 are not offered.
    ''' </summary>
    Public Sub Load_Roughness_Text(ByRef CMB_RoughnessType As AFTComboBox)
        With CMB_RoughnessType
            .BindStart()
            .AFTListAdd(GetRoughText(0), 0)
            .AFTListAdd(GetRoughText(1), 1)
            .AFTListAdd(GetRoughText(2), 2)
            .AFTListAdd(GetRoughText(3), 3)
            .AFTListAdd(GetRoughText(4), 4)
            .AFTListAdd(GetRoughText(10), 10)
            .AFTListAdd(GetRoughText(7), 7)
            .AFTListAdd(GetRoughText(5), 5)
            .AFTListAdd(GetRoughText(6), 6)
            ' After binding, Change_ComboBox_ListIndex is called with the combo's current Text so
            ' the entry matching that text is picked.
            .BindEnd()
        End With

        'Default setting
        Change_ComboBox_ListIndex(CMB_RoughnessType, CMB_RoughnessType.Text, False, False, False)
    End Sub

    ''' <summary>
    ''' Lists viscosity models by code, always starting with model 0. Settling-slurry mode offers
    ''' only 0, 5, 9 and 10. Otherwise, unless OnlyNewtonian is set, it adds 3, 4 and 8, plus 1, 2
    ''' and 6 below ComplexityLevel_New, and 5 (with 9 and 10 when EnableJalbeliaFeatures is off)
    ''' when IsSettlingSlurryMode() is True. The first entry is selected at the end.
    ''' </summary>
    Public Sub Load_ViscModel_Text(ByRef LocalCombo As AFTComboBox, Optional OnlyNewtonian As Boolean = False)

        With LocalCombo
            .BindStart()
            .AFTListAdd(ComponentData.SystemData.ViscosityData.GetViscText(0), 0)
            If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                .AFTListAdd(ComponentData.SystemData.ViscosityData.GetViscText(5), 5)
                .AFTListAdd(ComponentData.SystemData.ViscosityData.GetViscText(9), 9)
                .AFTListAdd(ComponentData.SystemData.ViscosityData.GetViscText(10), 10)
            Else
                If Not OnlyNewtonian Then
                    If ComplexityLevel < ComplexityLevelEnum.ComplexityLevel_New Then
                        .AFTListAdd(ComponentData.SystemData.ViscosityData.GetViscText(1), 1)
                        .AFTListAdd(ComponentData.SystemData.ViscosityData.GetViscText(2), 2)
                    End If
                    .AFTListAdd(ComponentData.SystemData.ViscosityData.GetViscText(3), 3)
                    .AFTListAdd(ComponentData.SystemData.ViscosityData.GetViscText(4), 4)
                    .AFTListAdd(ComponentData.SystemData.ViscosityData.GetViscText(8), 8)
                    If IsSettlingSlurryMode() Then
                        .AFTListAdd(ComponentData.SystemData.ViscosityData.GetViscText(5), 5)
                        If Not EnableJalbeliaFeatures Then
                            .AFTListAdd(ComponentData.SystemData.ViscosityData.GetViscText(9), 9)
                            .AFTListAdd(ComponentData.SystemData.ViscosityData.GetViscText(10), 10)
                        End If
                    End If
                    If ComplexityLevel < ComplexityLevelEnum.ComplexityLevel_New Then .AFTListAdd(ComponentData.SystemData.ViscosityData.GetViscText(6), 6)
                End If
            End If

            .BindEnd()

            ' Selecting the first entry always leaves model 0 chosen after a reload, whatever was
            ' selected before.
            .SelectedItem = .AFTList(0) 'Force to the first index
        End With
    End Sub

    ''' <summary>
    ''' Every entry gets value -1, so entries can only be told apart by position, which runs 0 to 7
    ''' like the pulp types in GetStockCoeffBH.
    ''' </summary>
    Public Sub LoadBHStockTextIntoCombo(ByRef Combo As AFTComboBox)
        Dim Index As Integer
        With Combo
            .BindStart()
            For Index = 0 To 7
                .AFTListAdd(ComponentData.SystemData.ViscosityData.StockTextBH(Index), -1)
            Next
            .BindEnd()
            .SelectedIndex = 0
        End With
    End Sub

    ''' <summary>
    ''' As with the BH list, values are all -1 and the position 0 to 20 is the pulp type that
    ''' GetStockCoeffDuffy expects.
    ''' </summary>
    Public Sub LoadDuffyStockText(ByRef Combo As AFTComboBox)
        Dim Index As Integer
        With Combo
            .BindStart()
            For Index = 0 To 20
                .AFTListAdd(ComponentData.SystemData.ViscosityData.StockTextDuffy(Index), -1)
            Next
            .BindEnd()
            .SelectedIndex = 0
        End With
    End Sub

#End Region

#Region "Pipe loss text and string"

    ''' <summary>
    ''' Counts pipes that have at least one additional loss entry, not the total number of losses.
    ''' </summary>
    Public Function NumPipeLossStrs() As Integer
        Dim PipeIndex As Integer
        NumPipeLossStrs = 0
        For PipeIndex = 1 To MaxPipeIndex
            If PipeObj(PipeIndex).AddLossObj.NumAddLosses > 0 Then
                NumPipeLossStrs = NumPipeLossStrs + 1
            End If
        Next PipeIndex
    End Function

    ''' <summary>
    ''' Builds report lines for one pipe into PrintString from index 1 upward (index 0 is not
    ''' filled) and returns the last used index in ArraySize. Header lines come first; the "Fittings
    ''' &amp; Losses" line is written early and completed at the end with the total K. Then come
    ''' per-category fitting entries, category-0 special losses, and optional equivalent-length
    ''' lines. A pipe whose ID has no units produces the single "Unspecified" line.
    ''' </summary>
    Public Sub MakePipeLossPrintString(ByRef PipeIndex As Integer, ByRef PrintString() As String, ByRef ArraySize As Integer)

        Dim ValueString As String
        Dim FullString As String
        Dim K1 As Single
        Dim Kin As Single
        Dim KOut As Single
        Dim LossString As String
        Dim INDEX1 As Integer
        Dim LossValue As Single
        Dim TotalLossValue As Single
        Dim MaxLossType As Integer
        Dim AddLossCat As FittingLossItem.addlossCatEnum
        Dim QuantityString As String
        Dim LossQuantity As Integer
        Dim LossIndex As Integer
        Dim UserDefineK As Boolean
        Dim DisableK1 As Boolean
        Dim LengthUnits As Single
        Dim LengthUnitsText As String
        Dim EquivLengthTypeString As String

        If EXE_Mode Then On Error Resume Next

        With PipeObj(PipeIndex)
            If UnitsExist(.IDUnits) = False Then
                ArraySize = 1
                ReDim Preserve PrintString(ArraySize)
                PrintString(ArraySize) = "Pipe " & ToSTR(.Number) & " - Unspecified"
                Exit Sub
            End If
            LengthUnits = .ID * Convert_To_Feet(.IDUnits)
        End With

        ValueString = ""
        FullString = ", K= "
        QuantityString = ", Quantity= "

        '----------------------------------
        'Do general geometry, roughness and minor fittings and losses
        '----------------------------------
        'Write Print String Array
        ArraySize = 15
        ' The array is first sized for the fixed header lines and shrunk after them to exactly
        ' nine used entries (title through the blank line).
        ReDim Preserve PrintString(ArraySize)
        INDEX1 = 0

        'Print string for Pipe data, material size and type, roughness, diameter, and length
        INDEX1 = INDEX1 + 1
        PrintString(INDEX1) = "Pipe " & ToSTR(PipeObj(PipeIndex).Number) & " Detailed Input Data"
        INDEX1 = INDEX1 + 1
        PrintString(INDEX1) = "".PadLeft(5) + "Name: " & PipeObj(PipeIndex).Name.Trim()
        INDEX1 = INDEX1 + 1
        PrintString(INDEX1) = "".PadLeft(5) + "Geometry: " & GeometryText(PipeObj(PipeIndex).Geometry)
        INDEX1 = INDEX1 + 1

        If Not EmptyString(PipeObj(PipeIndex).Material) Then
            PrintString(INDEX1) = "".PadLeft(5) + "Material: " & PipeObj(PipeIndex).Material & " " & PipeObj(PipeIndex).Size & " " & PipeObj(PipeIndex).MaterialType
        Else
            PrintString(INDEX1) = "".PadLeft(5) + "Material: Unspecified"
        End If
        INDEX1 = INDEX1 + 1

        PrintString(INDEX1) = "".PadLeft(5) + "Hydraulic Diameter= "
        If UnitsExist(PipeObj(PipeIndex).IDUnits) Then PrintString(INDEX1) = PrintString(INDEX1) & ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
        INDEX1 = INDEX1 + 1

        PrintString(INDEX1) = "".PadLeft(5) + "Length= "
        If UnitsExist(PipeObj(PipeIndex).LengthUnits) Then PrintString(INDEX1) = PrintString(INDEX1) & ToSTR(PipeObj(PipeIndex).LengthTotal) & " " & PipeObj(PipeIndex).LengthUnits
        INDEX1 = INDEX1 + 1

        PrintString(INDEX1) = "".PadLeft(5) + GetRoughText(PipeObj(PipeIndex).RoughnessType)
        Select Case PipeObj(PipeIndex).RoughnessType
            ' Codes 0 and 10 print a value with units, 1, 3 and 4 a bare value, and all other
            ' codes only the label.
            Case 0, 10
                If UnitsExist(PipeObj(PipeIndex).RoughnessUnits) Then
                    PrintString(INDEX1) = PrintString(INDEX1) & "= " & ToSTR(PipeObj(PipeIndex).Roughness) &
                        " " & PipeObj(PipeIndex).RoughnessUnits
                End If
            Case 1, 3, 4
                PrintString(INDEX1) = PrintString(INDEX1) & "= " & ToSTR(PipeObj(PipeIndex).Roughness)
        End Select

        'Write Print String Array
        INDEX1 = INDEX1 + 1
        PrintString(INDEX1) = "".PadLeft(5) + "Fittings & Losses= "
        ' LossIndex remembers the total-K line so the sum can be appended after every loss has
        ' been added up.
        LossIndex = INDEX1
        INDEX1 = INDEX1 + 1
        PrintString(INDEX1) = ""
        ArraySize = INDEX1
        ReDim Preserve PrintString(ArraySize)

        TotalLossValue = 0
        UserDefineK = False
        ' Walks loss categories 0 to 7 in order and prints each category heading once, just before
        ' its first entry; LossQuantity being 0 means no entry of the category has been printed
        ' yet.
        For AddLossCat = 0 To 7
            LossQuantity = 0
            With PipeObj(PipeIndex).AddLossObj
                MaxLossType = .NumAddLosses
                For INDEX1 = 1 To MaxLossType
                    If .LossCategory(INDEX1) = AddLossCat Then
                        If LossQuantity = 0 Then
                            'Print to Pipeline title if at least 1 of this type of loss occurs
                            ArraySize = ArraySize + 1
                            ReDim Preserve PrintString(ArraySize)
                            PrintString(ArraySize) = "".PadLeft(5) + ComponentData.AddLossMgr.GetAddLossCatText(AddLossCat, 0) + ":"
                        End If

                        ' A dynamic-K item prints "Variable", adds nothing to the total, and makes
                        ' the final total line read "Variable".
                        If ComponentData.AddLossMgr.AddLossItem(.LossIndex(INDEX1)).IsDynamicK Then
                            ValueString = "Variable"
                            UserDefineK = True
                        Else
                            ' A fixed K is computed per item and added to the total multiplied by
                            ' its quantity, e.g. K 0.30 with quantity 2 adds 0.60.
                            LossValue = ComponentData.AddLossMgr.AddLossItem(.LossIndex(INDEX1)).CalcLossForItem(PipeIndex, 0, 0)
                            ValueString = LossValue.ToString("###0.00")
                            TotalLossValue = TotalLossValue + LossValue * .Quantity(INDEX1)
                        End If

                        'Default to unspecified namd unless it is found in the built in list.
                        DisableK1 = False
                        ' Darby 3K elbows, valves and variable-area fittings also print K1, Ki and
                        ' Kd; these three variables are only printed when DisableK1 has just been
                        ' set for this item.
                        If AddLossCat = FittingLossItem.addlossCatEnum.addlossCatElbow Then
                            If ComponentData.AddLossMgr.AddLossItem(.LossIndex(INDEX1)).Source = FittingLossItem.addlossSourceEnum.addlossSourceDarby3K Then
                                Darby3KLossTypeValues_Elbows(ComponentData.AddLossMgr.AddLossItem(.LossIndex(INDEX1)).AddLossGeometryValue, K1, Kin, KOut)
                                DisableK1 = True
                            End If
                        ElseIf AddLossCat = FittingLossItem.addlossCatEnum.addlossCatValve OrElse AddLossCat = FittingLossItem.addlossCatEnum.addlossCatVariableAreaFitting Then
                            If ComponentData.AddLossMgr.AddLossItem(.LossIndex(INDEX1)).Source = FittingLossItem.addlossSourceEnum.addlossSourceDarby3K Then
                                Darby3KLossTypeValues_Valves(ComponentData.AddLossMgr.AddLossItem(.LossIndex(INDEX1)).AddLossGeometryValue, K1, Kin, KOut)
                                DisableK1 = True
                            End If
                        End If
                        If DisableK1 Then
                            LossString = ComponentData.AddLossMgr.AddLossItem(.LossIndex(INDEX1)).GetDisplayName(2, False) & FullString & ValueString & ", K1= " & ToSTR(K1) & ", Ki= " & ToSTR(Kin) & ", Kd= " & ToSTR(KOut) & QuantityString & ToSTR(.Quantity(INDEX1))
                        Else
                            LossString = ComponentData.AddLossMgr.AddLossItem(.LossIndex(INDEX1)).GetDisplayName(2, False) & FullString & ValueString & QuantityString & ToSTR(.Quantity(INDEX1))
                        End If

                        'Write quantites for this type of losses on the maximum loss type and item quantity
                        LossQuantity = LossQuantity + .Quantity(INDEX1)

                        ArraySize = ArraySize + 1
                        ReDim Preserve PrintString(ArraySize)
                        PrintString(ArraySize) = "".PadLeft(10) + LossString
                    End If
                Next INDEX1
            End With
        Next AddLossCat

        '----------------------------------
        'Write losss based on AFT defined fittings from v5.x
        '----------------------------------
        LossQuantity = 0
        With PipeObj(PipeIndex).AddLossObj
            MaxLossType = .NumAddLosses
            For INDEX1 = 1 To MaxLossType
                ' Second pass over the same loss list: category-0 entries other than LossID 800
                ' are printed under their own heading.
                If .LossCategory(INDEX1) = 0 And .LossID(INDEX1) <> 800 Then
                    If LossQuantity = 0 Then
                        'Print to Pipeline title if at least 1 of this type of loss occurs
                        ArraySize = ArraySize + 1
                        ReDim Preserve PrintString(ArraySize)
                        PrintString(ArraySize) = "".PadLeft(5) + ComponentData.AddLossMgr.GetAddLossCatText(.LossCategory(INDEX1), .LossID(INDEX1)) + ":"
                    End If

                    ' CalcSpecialAddLoss gives the value for the whole quantity, so it is divided
                    ' to print a per-item K, e.g. 1.5 for quantity 3 prints 0.50, and the full 1.5
                    ' is added back to the total.
                    LossValue = .CalcSpecialAddLoss(INDEX1) / .Quantity(INDEX1)
                    ValueString = LossValue.ToString("###0.00")
                    TotalLossValue = TotalLossValue + LossValue * .Quantity(INDEX1)

                    LossString = ComponentData.AddLossMgr.GetSpecialTypeTextFrom(.LossID(INDEX1)) & FullString & ValueString & QuantityString & ToSTR(.Quantity(INDEX1))
                    LossQuantity = LossQuantity + .Quantity(INDEX1)
                    ArraySize = ArraySize + 1
                    ReDim Preserve PrintString(ArraySize)
                    PrintString(ArraySize) = "".PadLeft(10) + LossString
                End If
            Next INDEX1
        End With

        '----------------------------------
        'Write losss based special fittings
        '----------------------------------
        LossQuantity = 0
        With PipeObj(PipeIndex).AddLossObj
            MaxLossType = .NumAddLosses
            For INDEX1 = 1 To MaxLossType
                ' LossID 800 entries print only their K, with no name or quantity, and add their
                ' full value to the total.
                If .LossCategory(INDEX1) = 0 And .LossID(INDEX1) = 800 Then
                    If LossQuantity = 0 Then
                        'Print to Pipeline title if at least 1 of this type of loss occurs
                        ArraySize = ArraySize + 1
                        ReDim Preserve PrintString(ArraySize)
                        PrintString(ArraySize) = "".PadLeft(5) + ComponentData.AddLossMgr.GetAddLossCatText(.LossCategory(INDEX1), .LossID(INDEX1)) + ":"
                    End If

                    LossValue = .CalcSpecialAddLoss(INDEX1)
                    ValueString = LossValue.ToString("###0.00")
                    TotalLossValue = TotalLossValue + LossValue
                    LossString = "K= " & ValueString
                    ArraySize = ArraySize + 1
                    ReDim Preserve PrintString(ArraySize)
                    PrintString(ArraySize) = "".PadLeft(10) + LossString
                End If
            Next INDEX1
        End With

        'Write total loss coefficient
        If UserDefineK Then
            ' The total line is completed only now that all three passes have contributed to
            ' TotalLossValue.
            PrintString(LossIndex) = PrintString(LossIndex) & "Variable"
        Else
            PrintString(LossIndex) = PrintString(LossIndex) & ToSTR(TotalLossValue)
        End If

        'Write equivalent lengths
        If PipeObj(PipeIndex).ShowEquivalentLengths Then
            ' LengthUnits is reused here as the factor from feet into the chosen equivalent-length
            ' units.
            LengthUnits = Convert_From_Feet(PipeObj(PipeIndex).EquivLengthUnits)
            LengthUnitsText = PipeObj(PipeIndex).EquivLengthUnits


            INDEX1 = ArraySize + 1
            ArraySize = INDEX1
            ReDim Preserve PrintString(ArraySize)
            ' Slots 1 to 7 of PipeEquivLengthTableQuantities count elbow, tee and valve types;
            ' slot 0 is a length added directly and is printed in the chosen units without
            ' conversion.
            If PipeObj(PipeIndex).NumberOfEquivLengthTypes = 0 Then
                PrintString(INDEX1) = "".PadLeft(5) & "Equivalent Length= 0 " & LengthUnitsText
            Else
                With PipeObj(PipeIndex)
                    PrintString(INDEX1) = "".PadLeft(5) & "Equivalent Length= " & CStr(.PipeTotalEquivLengthFeet * LengthUnits) & " " & LengthUnitsText

                    ' INDEX1 is reused as the table slot; slots 1 to 3 use elbow labels, 4 a tee
                    ' label and 5 to 7 valve labels from Junction_Mod.
                    For INDEX1 = 1 To 7
                        If .PipeEquivLengthTableQuantities(INDEX1) > 0 Then
                            ArraySize = ArraySize + 1
                            ReDim Preserve PrintString(ArraySize)
                            Select Case INDEX1
                                Case 1
                                    EquivLengthTypeString = Junction_Mod.EquivLengthLossTypeText_Elbows(0)
                                Case 2
                                    EquivLengthTypeString = Junction_Mod.EquivLengthLossTypeText_Elbows(1)
                                Case 3
                                    EquivLengthTypeString = Junction_Mod.EquivLengthLossTypeText_Elbows(2)
                                Case 4
                                    EquivLengthTypeString = Junction_Mod.EquivLengthLossTypeText_Tees(0)
                                Case 5
                                    EquivLengthTypeString = Junction_Mod.EquivLengthLossTypeText_Valves(0)
                                Case 6
                                    EquivLengthTypeString = Junction_Mod.EquivLengthLossTypeText_Valves(1)
                                Case 7
                                    EquivLengthTypeString = Junction_Mod.EquivLengthLossTypeText_Valves(2)
                            End Select
                            PrintString(ArraySize) = "".PadLeft(10) & EquivLengthTypeString & ", Quantity = " & .PipeEquivLengthTableQuantities(INDEX1).ToString
                        End If
                    Next INDEX1

                    If .PipeEquivLengthTableQuantities(0) > 0 Then
                        ArraySize = ArraySize + 1
                        ReDim Preserve PrintString(ArraySize)
                        PrintString(ArraySize) = "".PadLeft(10) & "Additional Length Added= " & .PipeEquivLengthTableQuantities(0).ToString & " " & LengthUnitsText
                    End If
                End With
            End If


        End If

    End Sub


#End Region

#Region "Add Pipe  Pressure"

    ''' <summary>
    ''' Deletes every pipe whose drawn start point (Xwksp(1), Ywksp(1)) coincides exactly with its
    ''' end point. Indexes are gathered first and the whole set is deleted with one WorkspaceDelete
    ''' call on the selection, so the user's previous selection is cleared in the process.
    ''' </summary>
    Friend Sub RemoveZeroPipeLineLength()
        Dim PipeNumber As Integer
        Dim Teller As Integer
        Dim DeleteNumber(1) As Integer
        Dim PipeLength As Single
        Dim PipeIndex As Integer

        Teller = 0

        For PipeIndex = 1 To MaxPipeIndex
            With PipeObj(PipeIndex)
                ' The distance is exact; only a length of exactly 0 qualifies, so nearly
                ' coincident points are kept.
                PipeLength = CSng(Math.Sqrt((.Xwksp(1) - .PointEnd.X) ^ 2 + (.Ywksp(1) - .PointEnd.Y) ^ 2))
                If PipeLength = 0 Then
                    Teller = Teller + 1
                    ReDim Preserve DeleteNumber(Teller)
                    DeleteNumber(Teller) = PipeIndex
                End If
            End With
        Next PipeIndex

        If Teller > 0 Then
            ' The selection is cleared first so that only the zero-length pipes are deleted.
            SelectedObjs.ClearAllSelections()

            'Loop thru the list to be deleted.
            For PipeNumber = 1 To Teller

                SelectedObjs.AddSelectedPipe(DeleteNumber(PipeNumber))

            Next PipeNumber

            WorkspaceDelete(True, False, UndoRedoMgr.ActionSetTypeEnum.actionSetWkspcDelete, False, True, True)

            ' Selected pipes are cleared again after the delete, leaving no pipe selected.
            SelectedObjs.ClearSelectedPipes()
        End If
    End Sub

#End Region



    ''' <summary>
    ''' Switches PipeFittingLoss_Form to the tab matching the list's selected entry. Values below
    ''' -9000 map to category 0, other negative values give the category directly as their absolute
    ''' value, 0 or no selection gives tab 0, and a positive value is a loss item whose Category is
    ''' used. A category with no matching Case leaves TabIndex at its default of 0.
    ''' </summary>
    Public Sub SwitchAddLossTab(ByRef SourceList As AFTListBox)
        Dim SourceIndex As Integer
        Dim SourceValue As Integer
        Dim TabIndex As Integer

        If SourceList.SelectedIndex < 0 Then
            SourceIndex = -1
        Else
            SourceValue = SourceList.AFTListSelectedValue
            If SourceValue < -9000 Then
                SourceIndex = 0
            ElseIf SourceValue < 0 Then
                SourceIndex = -SourceValue
            ElseIf SourceValue = 0 Then
                SourceIndex = -1
            Else
                SourceIndex = ComponentData.AddLossMgr.AddLossItem(SourceValue).Category
            End If
        End If

        ' The tab order differs from the category order, e.g. elbows go to tab 5 and tees to tab
        ' 1.
        Select Case SourceIndex
            Case -1
                TabIndex = 0
            Case MenuIndexEnum.Elbow
                TabIndex = 5
            Case MenuIndexEnum.Tee
                TabIndex = 1
            Case MenuIndexEnum.Valve
                TabIndex = 2
            Case MenuIndexEnum.Resistance
                TabIndex = 3
            Case MenuIndexEnum.VAF
                TabIndex = 4
            Case MenuIndexEnum.Component
                TabIndex = 6
            Case MenuIndexEnum.Insulation
                TabIndex = 7
        End Select

        PipeFittingLoss_Form.TAB_Losses.SelectedIndex = TabIndex

    End Sub

    ''' <summary>
    ''' Only for transient water-hammer analysis: fills in default wavespeed units where missing,
    ''' recalculates each pipe's wavespeed, and only then re-evaluates Defined so the status
    ''' reflects the new wavespeed. Other analysis types leave pipes untouched.
    ''' </summary>
    Friend Sub SetAllPipesWaveSpeed(ByRef AnalysisType As analysisTypeEnum)
        Dim PipeIndex As Integer

        If AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            For PipeIndex = 1 To MaxPipeIndex
                With PipeObj(PipeIndex)
                    If UnitsExist(.WavespeedUnits) = False Then .WavespeedUnits = ComponentData.ParameterData.PreferredUnits(UnitsFamily.Wavespeed)
                    .UpdateWavespeed()
                    .Defined = .IsPipeDefined(True, False)
                End With
            Next PipeIndex
        End If

    End Sub

    ''' <summary>
    ''' Resolves material, size and type strings to 1-based database indexes. The result is
    ''' all-or-nothing: the three indexes are all non-zero for a full match, and a missing size or
    ''' type resets the levels already found to 0. The strings are ByVal, so trimming affects only
    ''' these local copies; callers such as IsPipeMSTInDatabase then test TypeIndex alone.
    ''' </summary>
    Friend Sub GetPipeMST(ByVal MatName As String, ByVal MatSize As String, ByVal MatType As String, ByRef NameIndex As Integer, ByRef SizeIndex As Integer, ByRef TypeIndex As Integer)
        'Initializes all the name, size, and type indexes to zero so the text will be marked as bad.
        NameIndex = 0
        SizeIndex = 0
        TypeIndex = 0

        'Each name, size, and type string is compared with the list.  If they are found,
        'then the index is given a non-zero value.

        MatName = MatName.Trim() 'Added 2/5/15, these variables were always being trimmed inside the functions but never permanently, so mismatches are possible
        ' Trim runs before error handling is switched on, so the three arguments must not be
        ' Nothing.
        MatSize = MatSize.Trim()
        MatType = MatType.Trim()

        ' In EXE mode a failing lookup is skipped, and the indexes keep whatever values were set
        ' before the failure.
        If EXE_Mode Then On Error Resume Next
        NameIndex = GetMatNameIndex(MatName)
        If NameIndex = 0 Then Exit Sub

        SizeIndex = ComponentData.PipeMaterialList(NameIndex).GetSizeIndex(MatSize)
        If SizeIndex = 0 Then
            NameIndex = 0
        Else
            TypeIndex = ComponentData.PipeMaterialList(NameIndex).PipeSize(SizeIndex).GetTypeIndex(MatType)
            If TypeIndex = 0 Then
                NameIndex = 0
                SizeIndex = 0
            End If
        End If

    End Sub

    Friend Function GeometryText(ByRef Index As Integer) As String
        Select Case Index
            Case 0
                Return "Cylindrical Pipe"
            Case 1
                Return "Cylindrical Annulus"
            Case 2
                Return "Noncylindrical Pipe"
            Case 3
                Return "Helical Tube"
            Case 4
                Return "Rectangular Duct"
            Case Else
                ' An unknown geometry code is logged and shown as a cylindrical pipe rather than
                ' failing.
                WriteLog()
                Return "Cylindrical Pipe"
        End Select
    End Function

    Friend Sub LoadPipeGeometries(ByRef Combo1 As AFTComboBox)
        Dim GeometryIndex As Integer

        With Combo1
            .BindStart()
            ' The loop runs only for 0, so the combo offers "Cylindrical Pipe" alone and selects
            ' it.
            For GeometryIndex = 0 To 0
                .AFTListAdd(GeometryText(GeometryIndex), GeometryIndex)
            Next GeometryIndex
            .BindEnd()
            .SelectedItem = .AFTList(0)
        End With

    End Sub

#Region "Friction frame"

    ''' <summary>
    ''' Geometry 0 gives 10; every other geometry gives 14.
    ''' </summary>
    Friend Function MSTFrictionDataField(Optional ByRef Geometry As Integer = 0) As Integer
        Select Case Geometry
            Case 0
                Return 10
        End Select
        Return 14
    End Function

    ''' <summary>
    ''' Returns the long or short label for a pipe material property; properties not listed return
    ''' Nothing.
    ''' </summary>
    Friend Function GetPipeMaterialPropertyText(ByRef propIndex As Integer, Optional ByRef ShortForm As Boolean = False) As String
        If ShortForm = False Then
            Select Case propIndex
                Case PipePropertiesEnum.Density
                    Return "Density"
                Case PipePropertiesEnum.ThermalConduc
                    Return "Thermal Conductivity"
                Case PipePropertiesEnum.SpecificHeat
                    Return "Specific Heat"
                Case PipePropertiesEnum.ElastModulus
                    Return "Modulus of Elasticity"
                Case PipePropertiesEnum.PoissonRatio
                    Return "Poisson Ratio"
            End Select
        ElseIf ShortForm = True Then
            Select Case propIndex
                Case PipePropertiesEnum.Density
                    Return "Rho"
                Case PipePropertiesEnum.ThermalConduc
                    Return "k"
                Case PipePropertiesEnum.SpecificHeat
                    Return "Cp"
                Case PipePropertiesEnum.ElastModulus
                    Return "E"
                Case PipePropertiesEnum.PoissonRatio
                    Return "Nu"
            End Select
        End If

    End Function


#End Region

#Region "Insulation, Resistance, and Restraint Text and Strings"

    Friend Function GetInsulationComboString() As String

    End Function

    Friend Function GetResistanceText(ByRef resistType As Integer) As String
        Select Case resistType

        End Select

    End Function

    ''' <summary>
    ''' Labels for restraint codes 1 to 10 in long or short form; CalcC1 switches on the same 1 to
    ''' 10 range. Any other code, including 0, is shown as user specified.
    ''' </summary>
    Public Function GetRestraintText(Type1 As Integer, Optional ShortForm As Boolean = False) As String
        Select Case Type1
            Case 1
                If ShortForm Then
                    Return "Thin-Wall Anchor Up"
                Else
                    Return "Thin-Walled Anchored Upstream"
                End If
            Case 2
                If ShortForm Then
                    Return "Thin-Wall Anchor All"
                Else
                    Return "Thin-Walled Anchored Throughout"
                End If
            Case 3
                If ShortForm Then
                    Return "Thin-Wall Anchor w/ Exp Jnts"
                Else
                    Return "Thin-Walled With Expansion Joints"
                End If
            Case 4
                If ShortForm Then
                    Return "Thick-Wall Anchor Up"
                Else
                    Return "Thick-Walled Anchored Upstream"
                End If
            Case 5
                If ShortForm Then
                    Return "Thick-Wall Anchor All"
                Else
                    Return "Thick-Walled Anchored Throughout"
                End If
            Case 6
                If ShortForm Then
                    Return "Thick-Wall w/ Exp Jnts"
                Else
                    Return "Thick-Walled With Expansion Joints"
                End If
            Case 7
                If ShortForm Then
                    Return "Circ. Tunnel (unlined)"
                Else
                    Return "Circular Tunnel (unlined)"
                End If
            Case 8
                If ShortForm Then
                    Return "Circ. Tunnel (lined)"
                Else
                    Return "Circular Tunnel (lined)"
                End If
            Case 9
                If ShortForm Then
                    Return "Buried Pipe"
                Else
                    Return "Buried Pipe (known soil properties)"
                End If
            Case 10
                If ShortForm Then
                    Return "Buried Pipe (estimate)"
                Else
                    Return "Buried Pipe (correlation estimate)"
                End If
            Case Else
                If ShortForm = True Then
                    Return "(User Spec.)"
                Else
                    Return "(User Specified)"
                End If
        End Select
    End Function

#End Region

#Region "Pipe Material and MST functions"

    ''' <summary>
    ''' Collects the distinct type names across all sizes of one material into TypeArray, 1-based,
    ''' with the count in LocalNumberOfTypes, and sorts them. With CombineSTD, any name containing
    ''' "STD", "XXS" or "XS" is reduced to that bare tag, e.g. "STD_HP" becomes "STD" and "40S"
    ''' stays "40S".
    ''' </summary>
    Friend Sub GetAllMaterialTypes(ByRef LocalMaterialList As PipeMaterial, ByRef TypeArray() As String, ByRef LocalNumberOfTypes As Integer, Optional ByRef CombineSTD As Boolean = False)
        Dim Found As Boolean
        Dim MaterialIndex As Integer
        Dim SizeIndex As Integer
        Dim TypeIndex As Integer
        Dim TestString As String
        Dim TypeSTD As String = "STD"
        Dim TypeXS As String = "XS"
        Dim TypeXXS As String = "XXS"

        LocalNumberOfTypes = 0
        ' TypeArray is reset on every call; slot 0 is never filled.
        ReDim TypeArray(1)
        With LocalMaterialList
            For SizeIndex = 1 To .NumSizes
                With .PipeSize(SizeIndex)
                    For TypeIndex = 1 To .NumTypes
                        Found = False
                        TestString = .PipeType(TypeIndex).Name

                        'If the combine option is activated, check for impulse Schedule or XS typing in the MST name
                        If CombineSTD Then
                            ' "XXS" is tested before "XS" because every name containing "XXS" also
                            ' contains "XS".
                            If TestString.IndexOf(TypeSTD, 0) >= 0 Then
                                TestString = TypeSTD
                            ElseIf TestString.IndexOf(TypeXXS, 0) >= 0 Then
                                TestString = TypeXXS
                            ElseIf TestString.IndexOf(TypeXS, 0) >= 0 Then
                                TestString = TypeXS
                            End If
                        End If

                        ' A linear search removes duplicates; the = comparison is case-insensitive
                        ' under Option Compare Text, so "std" and "STD" count as one type.
                        For MaterialIndex = 1 To LocalNumberOfTypes
                            If TestString = TypeArray(MaterialIndex) Then
                                Found = True
                                Exit For
                            End If
                        Next MaterialIndex

                        If Found = False Then
                            LocalNumberOfTypes = LocalNumberOfTypes + 1
                            ReDim Preserve TypeArray(LocalNumberOfTypes)
                            TypeArray(LocalNumberOfTypes) = TestString
                        End If
                    Next TypeIndex
                End With
            Next SizeIndex
        End With

        ' Sorting uses the count, so only slots 1 to LocalNumberOfTypes take part.
        Sort_String_Array(TypeArray, LocalNumberOfTypes)

    End Sub

    'This function is used to match MST consistently when transferring ModelSchema data from previous CaseX saves.  XS, STD, XXs may have inclusive attributes in the name, like '6_STD' perhaps '6_STD_HP'.
    Friend Function MSTMatch(ByRef BaseMST As String, ByRef ProposedMST As String) As Boolean
        ' A null or empty proposal never matches. An exact match (case-insensitive) succeeds;
        ' otherwise a bare STD, XXS or XS base matches a proposal that begins with that tag, e.g.
        ' base "XS" matches "XS_HP" but not "XXS", since "XS" is found there at position 1, not 0.
        Dim TypeSTD As String = "STD"
        Dim TypeXS As String = "XS"
        Dim TypeXXS As String = "XXS"

        If String.IsNullOrEmpty(ProposedMST) Then Return False
        If BaseMST = ProposedMST Then Return True

        If BaseMST = TypeSTD And (ProposedMST.IndexOf(TypeSTD, 0) = 0) Then
            Return True
        ElseIf BaseMST = TypeXXS And (ProposedMST.IndexOf(TypeXXS, 0) = 0) Then
            Return True
        ElseIf BaseMST = TypeXS And (ProposedMST.IndexOf(TypeXS, 0) = 0) And (ProposedMST.IndexOf(TypeXXS, 0) = -1) Then   'XS must exist in the band
            ' The extra test for "XXS" stops a proposal that contains "XXS" from matching a bare
            ' "XS" base.
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reduces a type name that begins with STD, XXS or XS to that bare tag, e.g. "STD_HP" gives
    ''' "STD"; names that only contain a tag later, such as "6_STD", come back unchanged. This
    ''' differs from GetAllMaterialTypes, which collapses names containing a tag anywhere. Null or
    ''' empty input returns "".
    ''' </summary>
    Friend Function MSTTrimSTD(ByRef ProposedMST As String) As String
        Dim TypeSTD As String = "STD"
        Dim TypeXS As String = "XS"
        Dim TypeXXS As String = "XXS"

        If String.IsNullOrEmpty(ProposedMST) Then Return ""

        If (ProposedMST.IndexOf(TypeSTD, 0) = 0) Then
            Return TypeSTD
        ElseIf (ProposedMST.IndexOf(TypeXXS, 0) = 0) Then
            Return TypeXXS
        ElseIf (ProposedMST.IndexOf(TypeXS, 0) = 0) And (ProposedMST.IndexOf(TypeXXS, 0) = -1) Then   'XS must exist in the band
            Return TypeXS
        Else
            Return ProposedMST
        End If
    End Function

#End Region

#Region "Legacy fitting loss conversion"

    ''' <summary>
    ''' Converts a legacy fitting reference number to the newer numbering, using its first two
    ''' digits as the category. Categories 1 to 9 keep the number. Category 80 and above keeps the
    ''' first digit, inserts "0" and adds the value RightX returns. Other categories insert zeros,
    ''' e.g. 1001 becomes 100001 and 1101 becomes 101001, and some references add an angle offset.
    ''' </summary>
    Friend Function NewAddLossRefNumber(ByRef RefNumberF4 As Integer, Optional ByRef Angle As Integer = 90) As Integer
        Dim RefString As String = ToSTR(RefNumberF4)
        Dim NextNumber As Integer
        Dim NewRefNumber As Integer = RefNumberF4
        Dim LossCategory As Integer

        ' Numbers with fewer than two digits get category 0 and take the last branch.
        If RefString.Length >= 2 Then
            LossCategory = CInteger(RefString.Substring(0, 2), False)
        Else
            LossCategory = 0
        End If

        If LossCategory > 0 And LossCategory < 10 Then
        ElseIf LossCategory >= 80 Then
            RefString = ToSTR(RefNumberF4)
            RefString = RefString.Substring(0, 1) & "0" & RightX(RefString, 1)
            NewRefNumber = CInteger(RefString, False)
        Else
            RefString = ToSTR(RefNumberF4)
            ' Example: "1101" becomes "1" & "0" & "1" & "0" & "01" = "101001".
            RefString = RefString.Substring(0, 1) & "0" & RefString.Substring(1, 1) & "0" & RefString.Substring(RefString.Length - 2)
            NewRefNumber = CInteger(RefString, False)
            ' Angle offsets: 1001 at 45 adds 3, e.g. 100004; 1101 adds 1 for 15 up to 5 for 75,
            ' e.g. 30 gives 101003; angles not listed add nothing.
            Select Case RefNumberF4
                Case 1001
                    Select Case Angle
                        Case 45
                            NewRefNumber = NewRefNumber + 3
                    End Select
                Case 1101
                    Select Case Angle
                        Case 15
                            NewRefNumber = NewRefNumber + 2 - 1
                        Case 30
                            NewRefNumber = NewRefNumber + 3 - 1
                        Case 45
                            NewRefNumber = NewRefNumber + 4 - 1
                        Case 60
                            NewRefNumber = NewRefNumber + 5 - 1
                        Case 75
                            NewRefNumber = NewRefNumber + 6 - 1
                    End Select
                Case 1201 To 1212
                    RefString = ToSTR(RefNumberF4)
                    ' For 1201 to 1212 the last two digits plus one become the middle block, e.g.
                    ' 1205 gives "1" & "0" & "6" & "001" = 106001 and 1210 gives "1" & "11" &
                    ' "001" = 111001; an angle of 45 then adds 3.
                    NextNumber = CInteger(RefString.Substring(2, 2), False) + 1
                    If NextNumber < 10 Then
                        RefString = RefString.Substring(0, 1) & "0" & ToSTR(NextNumber) & "001"
                    Else
                        RefString = RefString.Substring(0, 1) & ToSTR(NextNumber) & "001"
                    End If
                    NewRefNumber = CInteger(RefString, False)
                    Select Case Angle
                        Case 15
                            NewRefNumber = NewRefNumber + 2 - 1
                        Case 30
                            NewRefNumber = NewRefNumber + 3 - 1
                        Case 45
                            NewRefNumber = NewRefNumber + 4 - 1
                        Case 60
                            NewRefNumber = NewRefNumber + 5 - 1
                        Case 75
                            NewRefNumber = NewRefNumber + 6 - 1
                        Case 105
                            NewRefNumber = NewRefNumber + 7 - 1
                        Case 120
                            NewRefNumber = NewRefNumber + 8 - 1
                        Case 135
                            NewRefNumber = NewRefNumber + 9 - 1
                        Case 150
                            NewRefNumber = NewRefNumber + 10 - 1
                        Case 165
                            NewRefNumber = NewRefNumber + 11 - 1
                    End Select
            End Select
        End If

        Return NewRefNumber
    End Function

    ''' <summary>
    ''' Rewrites a space-joined legacy loss string code by code into the newer code format and
    ''' returns the codes joined by single spaces. The loop relies on GetStringData to advance
    ''' StartPos and to set ErrorFlag, which ends the conversion early and keeps only the codes
    ''' converted so far. Example: "1001045" has category 10 and angle 45, so it becomes 100004
    ''' followed by "000", i.e. "100004000".
    ''' </summary>
    Friend Function ConvertF4AddLossString(ByVal LossStringF4 As String) As String
        If EXE_Mode Then On Error Resume Next

        Dim NewString As String = ""
        If EmptyString(LossStringF4) Then Return ""

        Dim LossCode As String
        Dim LossCategory As Integer
        Dim RefNumber As Integer
        Dim StartPos As Integer = 1
        Dim SepType As Integer = 1
        Dim ErrorFlag As Integer
        Dim StringLength As Integer = LossStringF4.Length
        Dim CodeLength As Integer
        Dim Angle As Integer
        Dim NewCode As String

        Do Until StartPos >= StringLength Or ErrorFlag <> 0
            GetStringData(LossStringF4, StartPos, SepType, LossCode, ErrorFlag, True)
            If ErrorFlag <> 0 Then Exit Do

            CodeLength = 4
            ' A leading 8 marks a special code that gets category 80 and reference 800 regardless
            ' of the other digits.
            If CInt(LossCode.Substring(0, 1)) = 8 Then
                LossCategory = 80
                RefNumber = 800
            Else
                LossCategory = CInteger(LossCode.Substring(0, 2), False)
                RefNumber = CInteger(LossCode.Substring(0, CodeLength), False)
            End If

            Select Case LossCategory
                Case 1 To 4
                    ' Categories 1 to 4 keep their code and only gain a leading zero, e.g. "0312"
                    ' becomes "00312".
                    NewCode = "0" & LossCode
                Case Else
                    ' The three characters after the four-digit reference are read as the angle
                    ' when present; shorter codes use angle 0.
                    If LossCode.Length >= CodeLength + 3 Then
                        Angle = CInteger(LossCode.Substring(CodeLength, 3), False)
                    Else
                        Angle = 0
                    End If
                    RefNumber = NewAddLossRefNumber(RefNumber, Angle)
                    ' Categories 10 to 12 write the new reference as six digits followed by "000";
                    ' the rest of the code is appended only when it is longer than reference plus
                    ' angle.
                    If LossCategory >= 10 And LossCategory <= 12 Then
                        If LossCode.Length > CodeLength + 3 Then
                            NewCode = RefNumber.ToString("000000") & "000" & RightX(LossCode, CodeLength + 3)
                        Else
                            NewCode = RefNumber.ToString("000000") & "000"
                        End If
                    ElseIf LossCategory >= 80 Then
                        NewCode = ToSTR(RefNumber) & RightX(LossCode, 1)
                    Else
                        NewCode = RefNumber.ToString("000000") & RightX(LossCode, CodeLength)
                    End If
            End Select

            ' Each converted code is prefixed with a space, and the leading one is removed by the
            ' final Trim.
            NewString = NewString & " " & NewCode
        Loop

        Return NewString.Trim()
    End Function

#End Region

#Region "Wave speed"

    ''' <summary>
    ''' Restraint factor for the wave-speed formula, chosen by the restraint code 1 to 10. Each
    ''' formula needs positive inputs; any failed check or unknown code returns -1, which
    ''' CalcWaveSpeed then rejects through its C1 &lt;= 0 test. Codes 8 and 9 share a formula, and
    ''' code 10 uses the same formula as 5.
    ''' </summary>
    Public Function CalcC1(RestraintType As Integer, mu As Single, e As Single, d As Single, Elasticity As Single, RockSoilRigidity As Single) As Single
        Select Case RestraintType
            Case 1
                ' Example: mu 0.3 gives 0.85 for code 1 and 1 - 0.09 = 0.91 for code 2; code 3 is
                ' always 1.
                If mu > 0 Then Return 1 - mu / 2
            Case 2
                If mu > 0 Then Return 1 - mu ^ 2
            Case 3
                Return 1
            Case 4
                ' Example for code 6 with e 0.5, d 10, mu 0.3: 2 * 0.05 * 1.3 + 10 / 10.5 = 0.13 +
                ' 0.952 = 1.082; codes 4 and 5 scale the second term.
                If mu > 0 And e > 0 And d > 0 Then Return 2 * e / d * (1 + mu) + d / (d + e) * (1 - mu / 2)
            Case 5
                If mu > 0 And e > 0 And d > 0 Then Return 2 * e / d * (1 + mu) + d / (d + e) * (1 - mu ^ 2)
            Case 6
                If mu > 0 And e > 0 And d > 0 Then Return 2 * e / d * (1 + mu) + d / (d + e)
            Case 7
                If mu > 0 And e > 0 And d > 0 And Elasticity > 0 And RockSoilRigidity > 0 Then Return Elasticity / RockSoilRigidity * 2 * e / d * (1 + mu)
            ' Codes 8 and 9 still require mu > 0, although their formula does not use mu.
            Case 8, 9
                If mu > 0 And e > 0 And d > 0 And Elasticity > 0 And RockSoilRigidity > 0 Then Return 2 * Elasticity * e / (RockSoilRigidity * d + 2 * Elasticity * e)
            Case 10
                If mu > 0 And e > 0 And d > 0 Then Return 2 * e / d * (1 + mu) + d / (d + e) * (1 - mu ^ 2)
        End Select

        Return -1
    End Function

    ''' <summary>
    ''' Computes a wave speed from the fluid's k and rho, the pipe's Ep, e and d, and the restraint
    ''' factor C1. The squared value is scaled by the constant ratio shown before the square root.
    ''' Any non-positive input, or a non-positive squared value, returns -1 instead of a speed.
    ''' </summary>
    Public Function CalcWaveSpeed(Ep As Single, e As Single, d As Single, C1 As Single, rho As Single, k As Single) As Single
        If rho <= 0 Or k <= 0 Or Ep <= 0 Or e <= 0 Or d <= 0 Or C1 <= 0 Then
            Return -1
        Else
            Dim WaveSpeedSquared As Single = k / rho / (1 + k / Ep * d / e * C1) * 32.17404 / 0.0069444438888889
            If Err.Number = 0 And WaveSpeedSquared > 0 Then
                Return Sqrt(WaveSpeedSquared)
            Else
                Return -1
            End If
        End If
    End Function

    ''' <summary>
    ''' Sets the global PipesSupportPartiallyFull to True if any existing pipe supports partially
    ''' full flow; resetting it first clears a stale True, and Nothing slots are skipped.
    ''' </summary>
    Friend Sub CheckPipesSupportPartiallyFull()
        Dim PipeIndex As Integer

        PipesSupportPartiallyFull = False
        For PipeIndex = 1 To MaxPipeIndex
            If PipeObj(PipeIndex) IsNot Nothing Then
                With PipeObj(PipeIndex)
                    If .SupportsPartiallyFull Then
                        PipesSupportPartiallyFull = True
                        Exit For
                    End If
                End With
            End If
        Next PipeIndex
    End Sub

#End Region

#Region "Legacy fitting loss conversion (v5)"

    ''' <summary>
    ''' Rewrites each code of a space-joined legacy loss string as "reference:quantity", adding
    ''' ":value1:value2" when the new reference is below 100000. The first three digits give the
    ''' category and the first six the reference. Example: "00115002503" has category 1, so value1
    ''' 150, value2 25 / 100 = 0.25 and quantity 3 are read; its reference 1150 is below 5000 and
    ''' becomes the category, giving "1:3:150:0.25" with numbers written through CDecimalWrite.
    ''' </summary>
    Friend Function ConvertF5AddLossString(ByVal LossStringF5 As String) As String
        If EXE_Mode Then On Error Resume Next

        Dim NewString As String = ""
        Dim LossCode As String
        Dim LossCategory As Integer
        Dim RefNumber As Integer
        Dim NewRefNumber As Integer
        Dim Quantity As Integer
        Dim LossValue1 As Single
        Dim LossValue2 As Single
        Dim StartPos As Integer
        Dim SepType As Integer
        Dim ErrorFlag As Integer
        Dim StringLength As Integer
        Dim CodeLength As Integer

        If EmptyString(LossStringF5) Then
            Return ""
        Else
            StartPos = 1
            SepType = 1
            StringLength = LossStringF5.Length
            Do Until StartPos >= StringLength Or ErrorFlag <> 0
                GetStringData(LossStringF5, StartPos, SepType, LossCode, ErrorFlag, True)
                If ErrorFlag <> 0 Then Exit Do

                CodeLength = 6
                LossCategory = CInteger(LossCode.Substring(0, 3), False)
                RefNumber = CInteger(LossCode.Substring(0, CodeLength), False)
                LossValue1 = 0
                LossValue2 = 0

                Select Case LossCategory
                    ' Categories 1 to 4 use a three-character code, then value1, value2 stored in
                    ' hundredths, and a two-digit quantity.
                    Case 1 To 4
                        CodeLength = 3
                        LossValue1 = CSingle(LossCode.Substring(CodeLength, 3), False, False)
                        LossValue2 = CSingle(LossCode.Substring(CodeLength + 3, 3), False, False) / 100
                        Quantity = CInteger(LossCode.Substring(CodeLength + 6, 2), False)
                    ' Categories 100 to 199 carry one value and a quantity after the six-digit
                    ' reference; 200 to 699 carry only a quantity.
                    Case 100 To 199
                        LossValue1 = CSingle(LossCode.Substring(CodeLength, 3), False, False)
                        Quantity = CInteger(LossCode.Substring(CodeLength + 3, 2), False)
                    Case 200 To 299
                        Quantity = CInteger(LossCode.Substring(CodeLength, 2), False)
                    Case 300 To 399
                        Quantity = CInteger(LossCode.Substring(CodeLength, 2), False)
                    Case 400 To 699
                        Quantity = CInteger(LossCode.Substring(CodeLength, 2), False)
                    ' Category 800 and above becomes the special entry 800 with quantity 1, value1
                    ' from RightX and value2 -1, marked internally by reference 99999.
                    Case Is >= 800
                        CodeLength = 3
                        RefNumber = 99999
                        Quantity = 1
                        LossValue1 = CSingle(RightX(LossCode, CodeLength), False, False)
                        LossValue2 = -1
                    Case Else
                        WriteLog()
                End Select

                ' Several legacy reference ranges collapse onto one new reference, e.g. 200007
                ' becomes 200003; references not listed keep their number.
                Select Case RefNumber
                    Case Is < 5000
                        NewRefNumber = LossCategory
                    Case 99999
                        NewRefNumber = 800
                    Case 200004 To 200012
                        NewRefNumber = 200003
                    Case 202002 To 202003
                        NewRefNumber = 202001
                    Case 205005 To 205013
                        NewRefNumber = 205004
                    Case 205015 To 205019
                        NewRefNumber = 205014
                    Case 300004 To 300009
                        NewRefNumber = 300003
                    Case 302002 To 302003
                        NewRefNumber = 302001
                    Case 302005 To 302006
                        NewRefNumber = 302004
                    Case Else
                        NewRefNumber = RefNumber
                End Select

                ' A space is added only between entries, so the result has no leading or trailing
                ' blank.
                If Not String.IsNullOrEmpty(NewString) Then NewString &= " "
                NewString = NewString & ToSTR(NewRefNumber) & ":" & ToSTR(Quantity)

                Select Case NewRefNumber
                    Case Is < 100000
                        NewString = NewString & ":" & CDecimalWrite(ToSTR(LossValue1)) & ":" & CDecimalWrite(ToSTR(LossValue2))
                End Select
            Loop

            Return NewString
        End If
    End Function

#End Region

#Region "Non-cylindrical and insulation data"

    Friend Sub GetTrueDimNonCyl(ByRef PipeIndex As Integer, ByRef TrueCylinder1 As Single, ByRef TrueCylinder1Units As String, ByRef TrueCylinder2 As Single, ByRef TrueCylinder2Units As String, ByRef TrueDiameter As Single, ByRef TrueDiameterUnits As String)
    End Sub

    Friend Function InsulationDatabaseExists(ByRef DBName As String) As Boolean

    End Function

    Friend Function GetInsulationTypeText(ByRef insulationType As Integer) As String

    End Function

    Friend Function GetInsulationSourceString() As String

    End Function

#End Region

#Region "Slurry curve scaling"

    ''' <summary>
    ''' Scales a measured slurry curve from BaseDiameter to ScaledDiameter. X values of any
    ''' supported kind are turned into velocities, Y values into head loss per 100 length units, and
    ''' group 2 holds a regime flag per point. Flag 0 points scale velocity with the diameter ratio,
    ''' flag 1 points add 2.5 times the friction velocity times ln(Scaled/Base), and every head loss
    ''' is multiplied by Base/Scaled. Where both regimes exist, their crossing is inserted with flag
    ''' -1 and points beyond it on the wrong side are dropped. The result is built in ft/s and
    ''' ft/100 ft, then converted to solver units.
    ''' </summary>
    Friend Sub NSLCalcScaledCurve(BaseDiameter As Single, BaseDataSet As RawDataSet, ByRef ScaledDiameter As Single, ByRef ScaledDataSet As RawDataSet, RhoSlurry As Single)
        Dim PointIndex As Integer
        Dim FrictionVelocity As Single
        Dim PressureGradient As Single
        Dim LineX(4) As Single
        Dim LineY(4) As Single

        If EXE_Mode Then On Error Resume Next

        ' An empty base curve leaves ScaledDataSet exactly as the caller passed it.
        If BaseDataSet.NumDataPoints = 0 Then Exit Sub

        ScaledDataSet = New RawDataSet

        Dim NewRow As Integer
        Dim IntersectionFound As Boolean
        Dim IntersectX As Single
        Dim IntersectY As Single
        Dim MinHetVelocity As Single
        Dim LastHomogeneousPoint As Integer
        Dim NoHeterogeneous As Boolean
        Dim NoHomogeneous As Boolean
        Dim YType As Integer
        Dim XType As Integer
        Dim WallShear As Single
        Dim HeadPer100 As Single
        Dim HeadGradient As Single
        Dim Velocity As Single
        Dim ScaledVelocity() As Single
        Dim ScaledHeadLoss() As Single
        Dim RegimeFlag() As Integer

        ' Group 1 holds head loss and group 2 the regime flag, which carries no units.
        ScaledDataSet.ResetNumYGroups(2)
        ScaledDataSet.XUnits = "feet/sec"
        ScaledDataSet.YUnits(1) = "ft/100 ft"
        ScaledDataSet.YUnits(2) = "None"

        ReDim ScaledVelocity(BaseDataSet.NumDataPoints)
        ReDim ScaledHeadLoss(BaseDataSet.NumDataPoints)
        ReDim RegimeFlag(BaseDataSet.NumDataPoints)

        MinHetVelocity = 1.0E+30
        NoHeterogeneous = True
        NoHomogeneous = True

        ' The unit family of X decides how values become velocity: mass rate, plain velocity,
        ' volumetric rate, or a per-second value multiplied by D / 8.
        Select Case GetUnitFamilyIndexFromUnitName(BaseDataSet.XUnits)
            Case 5
                XType = 1
            Case 3
                XType = 2
            Case 4
                XType = 0
            Case 39
                XType = 4
        End Select

        Select Case GetUnitFamilyIndexFromUnitName(BaseDataSet.YUnits(1))
            Case 30
                YType = 4
            Case 13
                YType = 6
            Case 6, 12
                YType = 7
        End Select

        For PointIndex = 1 To BaseDataSet.NumDataPoints
            With BaseDataSet
                Select Case YType
                    Case 4
                        ' Whatever Y holds (head gradient, pressure gradient or wall shear), the
                        ' other two are derived from it, because the friction velocity needs wall
                        ' shear and the output needs head gradient.
                        HeadGradient = .YValue(PointIndex, 1) * Convert_To_FtPerFt(.YUnits(1))
                        PressureGradient = HeadGradient * RhoSlurry * 0.0069444438888889
                        WallShear = PressureGradient * BaseDiameter / 4
                    Case 6
                        PressureGradient = .YValue(PointIndex, 1) * Convert_To_PsiaPerFt(.YUnits(1))
                        WallShear = PressureGradient * BaseDiameter / 4
                        HeadGradient = PressureGradient / (RhoSlurry * 0.0069444438888889)
                    Case 7
                        WallShear = .YValue(PointIndex, 1) * GetConversionFactor(12, .YUnits(1), "psia")
                        PressureGradient = WallShear * 4 / BaseDiameter
                        HeadGradient = PressureGradient / (RhoSlurry * 0.0069444438888889)
                End Select

                ' Head per 100 is the gradient times 100, e.g. 0.04 ft/ft gives 4 ft/100 ft.
                HeadPer100 = HeadGradient * 100

                Select Case XType
                    Case 1
                        ' Mass rate is divided by slurry density and an area term in BaseDiameter
                        ' squared to give velocity.
                        Velocity = .XValue(PointIndex) * Convert_To_lbm_s(.XUnits, -1, -1)
                        Velocity = Velocity / (RhoSlurry * (0.785398175 * BaseDiameter ^ 2))
                    Case 2
                        Velocity = .XValue(PointIndex) * Convert_to_FPS(.XUnits)
                    Case 0
                        Velocity = .XValue(PointIndex) * Convert_To_CFS(.XUnits)
                        Velocity = Velocity / (0.785398175 * BaseDiameter ^ 2)
                    Case 4
                        Velocity = .XValue(PointIndex) * Convert_To_inverseseconds(.XUnits)
                        Velocity = Velocity * BaseDiameter / 8
                End Select
            End With

            ' Friction velocity is the square root of wall shear over density, scaled by a fixed
            ' factor; it only feeds the flag 1 velocity shift.
            FrictionVelocity = (WallShear / RhoSlurry / 0.0002158399718807119) ^ 0.5
            ' The group 2 value is rounded to the nearest integer, so stored flags such as 0.9999
            ' still read as 1.
            RegimeFlag(PointIndex) = NearInteger(BaseDataSet.YValue(PointIndex, 2), True)

            Select Case RegimeFlag(PointIndex)
                Case 0
                    ' Example: doubling the diameter moves a flag 0 point at 3 ft/s to 6 ft/s.
                    ScaledVelocity(PointIndex) = Velocity * ScaledDiameter / BaseDiameter
                    NoHomogeneous = False
                Case 1
                    ' Example: at 3 ft/s with friction velocity 0.2 ft/s and a doubled diameter, 3
                    ' + 2.5 * 0.2 * ln 2 = 3.35 ft/s; the lowest such velocity is kept for the
                    ' test that follows.
                    ScaledVelocity(PointIndex) = Velocity + 2.5 * FrictionVelocity * Math.Log(ScaledDiameter / BaseDiameter)
                    MinHetVelocity = Minimum(ScaledVelocity(PointIndex), MinHetVelocity)
                    NoHeterogeneous = False
                ' A flag -1 input point scales like flag 0 and marks both regimes as present.
                Case -1
                    ScaledVelocity(PointIndex) = Velocity * ScaledDiameter / BaseDiameter
                    NoHeterogeneous = False
                    NoHomogeneous = False
            End Select

            ' Example: 4 ft/100 ft at a doubled diameter becomes 2 ft/100 ft.
            ScaledHeadLoss(PointIndex) = HeadPer100 * BaseDiameter / ScaledDiameter
        Next PointIndex

        ' Flag 0 points faster than the slowest flag 1 point are re-flagged 2; flag 2 matches
        ' neither output Case below, so those points are left out.
        For PointIndex = 1 To BaseDataSet.NumDataPoints
            If RegimeFlag(PointIndex) = 0 Then
                If ScaledVelocity(PointIndex) > MinHetVelocity Then RegimeFlag(PointIndex) = 2
            End If
        Next PointIndex

        IntersectionFound = False
        LastHomogeneousPoint = 0
        ' Rows are written to ScaledDataSet in input order; each call adds the group 1 value to a
        ' new row and the flag to that same row.
        For PointIndex = 1 To BaseDataSet.NumDataPoints
            Select Case RegimeFlag(PointIndex)
                Case 0
                    NewRow = ScaledDataSet.AddXYData(ScaledVelocity(PointIndex), ScaledHeadLoss(PointIndex), 1, 0, False)
                    NewRow = ScaledDataSet.AddXYData(ScaledVelocity(PointIndex), CSng(RegimeFlag(PointIndex)), 2, NewRow, False)
                    LastHomogeneousPoint = PointIndex
                Case 1
                    ' The crossing is computed once, at the first flag 1 point, and only if flag 0
                    ' points exist.
                    If Not IntersectionFound And Not NoHomogeneous Then
                        IntersectionFound = True
                        ' When fewer than two flag 0 points precede, points 1 and 2 define the
                        ' flag 0 line; with none written yet, point 1 is output first.
                        Select Case LastHomogeneousPoint
                            Case 1
                                LastHomogeneousPoint = 2
                            Case 0
                                LastHomogeneousPoint = 2
                                NewRow = ScaledDataSet.AddXYData(ScaledVelocity(1), ScaledHeadLoss(1), 1, 0, False)
                                NewRow = ScaledDataSet.AddXYData(ScaledVelocity(1), 0, 2, NewRow, False)
                        End Select

                        ' The crossing uses the line through the last two flag 0 points and the
                        ' line through this flag 1 point and the next one.
                        LineX(1) = ScaledVelocity(LastHomogeneousPoint - 1)
                        LineX(2) = ScaledVelocity(LastHomogeneousPoint)
                        LineX(3) = ScaledVelocity(PointIndex)
                        LineX(4) = ScaledVelocity(PointIndex + 1)
                        LineY(1) = ScaledHeadLoss(LastHomogeneousPoint - 1)
                        LineY(2) = ScaledHeadLoss(LastHomogeneousPoint)
                        LineY(3) = ScaledHeadLoss(PointIndex)
                        LineY(4) = ScaledHeadLoss(PointIndex + 1)

                        InterpolateTwoLineIntersection(LineX(1), LineX(2), LineX(3), LineX(4), LineY(1), LineY(2), LineY(3), LineY(4), IntersectX, IntersectY)

                        ' The crossing is stored with flag -1, which keeps it out of both trimming
                        ' passes below.
                        NewRow = ScaledDataSet.AddXYData(IntersectX, IntersectY, 1, 0, False)
                        NewRow = ScaledDataSet.AddXYData(IntersectX, -1, 2, NewRow, False)
                    End If

                    NewRow = ScaledDataSet.AddXYData(ScaledVelocity(PointIndex), ScaledHeadLoss(PointIndex), 1, 0, False)
                    NewRow = ScaledDataSet.AddXYData(ScaledVelocity(PointIndex), CSng(RegimeFlag(PointIndex)), 2, NewRow, False)
            End Select
        Next PointIndex

        ' Rows are removed from the end backwards, so a RemoveRow does not shift rows still to be
        ' checked; row 1 is always kept.
        If Not NoHeterogeneous Then
            For PointIndex = ScaledDataSet.NumDataPoints To 1 Step -1
                If CInt(ScaledDataSet.YValue(PointIndex, 2)) = 0 Then
                    If ScaledDataSet.XValue(PointIndex) > IntersectX And PointIndex > 1 Then
                        ScaledDataSet.RemoveRow(PointIndex)
                    End If
                End If
            Next PointIndex
        End If

        ' When shrinking the diameter, flag 1 rows left of the crossing are dropped, except the
        ' final row.
        If ScaledDiameter < BaseDiameter And Not NoHomogeneous Then
            For PointIndex = ScaledDataSet.NumDataPoints To 1 Step -1
                Select Case CInt(ScaledDataSet.YValue(PointIndex, 2))
                    Case 1
                        If ScaledDataSet.XValue(PointIndex) < IntersectX And PointIndex < ScaledDataSet.NumDataPoints Then
                            ScaledDataSet.RemoveRow(PointIndex)
                        End If
                End Select
            Next PointIndex
        End If

        ' Converts the finished arrays into solver units; the earlier returns skip this step.
        ScaledDataSet.SetupArraysInSolverUnits(-1, -1, -1, False, -1)
    End Sub

#End Region

#Region "Split pipe at intermediate elevations"

    ''' <summary>
    ''' Rebuilds the original pipe through a delete and re-paste recorded under the split-pipe undo
    ''' set, rebinds OrigPipe to the last pipe in PipeObj, and distributes the length segments among
    ''' it and new pipes. Segments are read from index 1; a checked segment ends the current pipe.
    ''' Each new pipe copies OrigPipe's settings, starts with no segments and begins at the
    ''' elevation where the previous pipe ended.
    ''' </summary>
    Friend Sub SplitPipeIntermediateElev_CreateNewPipes(ByRef OrigPipe As Pipe_Cls, ByRef AllSegLengths As List(Of Single), ByRef AllElevations As List(Of Single), ByRef NewPipes As List(Of Pipe_Cls), IsChecked As List(Of Boolean))
        Dim NewPipe As New Pipe_Cls
        Dim SegIndex As Integer = 0
        Dim FirstPipeDone As Boolean = False

        ' The delete and the re-paste from UndoString share the split-pipe action type, so both
        ' become part of the same undo set that ConnectAndAdd finalizes.
        WorkspaceDelete(False, True, UndoRedoMgr.ActionSetTypeEnum.actionSetSplitPipeIntermediateElev, False, True, True)
        ProcessClipStr(FORMWorkspace.UndoString, 0, FORMWorkspace.DiagramWS, Workspace_Mod.ProcessClipStrOffsetEnum.none, True, UndoRedoMgr.ActionSetTypeEnum.actionSetSplitPipeIntermediateElev)

        ' After the re-paste the pipe is expected as the last array entry, so OrigPipe is rebound
        ' to it before its segments are cleared.
        OrigPipe = PipeObj(MaxPipeIndex)
        OrigPipe.ClearAllLengthSegments()

        ' Example with IsChecked indexes 0 to 4 and only index 2 checked: the original pipe
        ' receives segments 1 and 2, then one new pipe receives segments 3 and 4 and begins at
        ' elevation AllElevations(2).
        Do
            Do
                SegIndex = SegIndex + 1
                If FirstPipeDone Then
                    NewPipe.AddLengthSegment(CSingle(CStr(AllSegLengths(SegIndex)), False, False), AllElevations(SegIndex))
                Else
                    OrigPipe.AddLengthSegment(CSingle(CStr(AllSegLengths(SegIndex)), False, False), AllElevations(SegIndex))
                End If
            Loop While SegIndex < IsChecked.Count - 1 AndAlso Not IsChecked(SegIndex)

            ' The first pass filled OrigPipe itself, so only later passes add a pipe to NewPipes.
            If FirstPipeDone Then
                NewPipes.Add(NewPipe)
            Else
                FirstPipeDone = True
            End If

            ' A fresh copy is prepared after every pass; the one made after the last pass is not
            ' added to NewPipes.
            NewPipe = New Pipe_Cls
            NewPipe.CopyMeFrom(OrigPipe, 3)
            NewPipe.ClearAllLengthSegments()
            NewPipe.BeginElevation = AllElevations(SegIndex)
        Loop While SegIndex < IsChecked.Count - 1
    End Sub

    ''' <summary>
    ''' Builds one branch junction (type 1) per selected elevation, in list order, using the pipe's
    ''' length units as elevation units. NewJctNames must have at least as many entries as
    ''' SelectedElevations; a blank name falls back to the junction type name.
    ''' </summary>
    Friend Sub SplitPipeIntermediateElev_CreateNewJcts(ByRef OrigPipe As Pipe_Cls, ByRef SelectedElevations As List(Of Single), ByRef NewJctNames As List(Of String), ByRef NewJcts As List(Of JunctionCommon))
        Dim NewJct As New JunctionCommon

        For JctIndex As Integer = 0 To SelectedElevations.Count - 1
            NewJct = New JunctionCommon
            NewJct.InitializeJctType(1)
            NewJct.Elevation = SelectedElevations(JctIndex)
            NewJct.ElevationUnits = OrigPipe.LengthUnits
            ' A supplied name also sets bit 2 of ShowNameNum through PutBit.
            If NewJctNames(JctIndex).Length > 0 Then
                NewJct.Name = NewJctNames(JctIndex)
                PutBit(1, 2, NewJct.ShowNameNum)
            Else
                NewJct.Name = NewJct.JBranch.JctTypeName
            End If
            NewJcts.Add(NewJct)
        Next
    End Sub

    ''' <summary>
    ''' Places the new pipes and junctions evenly between the original pipe's end junctions and
    ''' registers each in the global arrays, the diagram and the undo set. If the spacing per gap
    ''' would be under 32 diagram units, a message is shown, DistanceError is set to 1 and nothing
    ''' is changed; on success DistanceError is not written. Example: endpoints 400 units apart
    ''' horizontally with 3 junctions gives gaps of 100 and new points at 100, 200 and 300.
    ''' </summary>
    Friend Sub SplitPipeIntermediateElev_ConnectAndAdd(ByRef OrigPipe As Pipe_Cls, ByRef NewPipes As List(Of Pipe_Cls), ByRef NewJcts As List(Of JunctionCommon), ByRef DistanceError As Integer)
        Dim Points As New List(Of PointF)
        ' Points becomes upstream center, then the new points, then downstream center, so index i
        ' is junction i and pipe i spans Points(i) to Points(i + 1).
        Points.Add(JctObj(OrigPipe.UpstreamJctIndex).GoJunction.Center)
        Points.Add(JctObj(OrigPipe.DownstreamJctIndex).GoJunction.Center)

        Dim DeltaX As Single = Points(1).X - Points(0).X
        Dim DeltaY As Single = Points(1).Y - Points(0).Y
        Dim NewNumber As Integer
        Dim PointIndex As Integer
        Dim BranchIndex As Integer
        Dim Msg As String

        ' A purely horizontal or vertical run checks only the component that changes.
        If DeltaX <> 0 And DeltaY = 0 Then
            If Math.Abs(DeltaX / (NewJcts.Count + 1)) < 32 Then
                Msg = "Distance between endpoint junctions is too small for the number of new junctions being added."
                ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                DistanceError = 1
                Exit Sub
            End If
        ElseIf DeltaX = 0 And DeltaY <> 0 Then
            If Math.Abs(DeltaY / (NewJcts.Count + 1)) < 32 Then
                Msg = "Distance between endpoint junctions is too small for the number of new junctions being added."
                ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                DistanceError = 1
                Exit Sub
            End If
        Else
            ' A diagonal run fails only when both components are short; coincident endpoints (both
            ' deltas 0) reach this test and fail it.
            If Math.Abs(DeltaX / (NewJcts.Count + 1)) < 32 And Math.Abs(DeltaY / (NewJcts.Count + 1)) < 32 Then
                Msg = "Distance between endpoint junctions is too small for the number of new junctions being added."
                ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                DistanceError = 1
                Exit Sub
            End If
        End If

        Dim JctNumber As Integer
        Dim NewPoint As PointF
        ' Each new point is inserted before the last entry, so the downstream center stays at the
        ' end.
        For JctNumber = 1 To NewJcts.Count
            NewPoint.X = Points(0).X + JctNumber * (DeltaX / (NewJcts.Count + 1))
            NewPoint.Y = Points(0).Y + JctNumber * (DeltaY / (NewJcts.Count + 1))
            Points.Insert(Points.Count - 1, NewPoint)
        Next JctNumber

        ' The original pipe now ends at the first new junction point instead of the downstream
        ' junction.
        OrigPipe.GoPipe.RealLink.SetPoint(1, Points(1))
        OrigPipe.GoPipe.AFTPipe.UpdateLabel(True)
        UpdateObjectLabel(OrigPipe.GoPipe)
        ComponentData.ModelChangeEffect(-1, True, False)
        PipeChangeEffect(MaxPipeIndex, True)

        ' New pipe k (from 0) runs from Points(k + 1) to Points(k + 2), since the original pipe
        ' already covers Points(0) to Points(1).
        PointIndex = 2
        Dim NewIndex As Integer
        For NewIndex = 0 To NewPipes.Count - 1
            ' MaxPipeIndex is raised before FindAvailPipeNum and the ReDim, so the new slot exists
            ' when the pipe is stored.
            MaxPipeIndex = MaxPipeIndex + 1
            NewNumber = FindAvailPipeNum(-1)
            ReDim Preserve PipeObj(MaxPipeIndex)
            PipeObj(MaxPipeIndex) = New Pipe_Cls
            PipeObj(MaxPipeIndex).CopyMeFrom(NewPipes(NewIndex), 0)
            PipeObj(MaxPipeIndex).Number = NewNumber
            PipeObj(MaxPipeIndex).PipeIndex = MaxPipeIndex
            ' Losses belonging to the original pipe are removed from each copy.
            PipeObj(MaxPipeIndex).RemoveLossesFromPipe(PipeIndexFromTag(OrigPipe.Number))
            ' The diagram link is pointed back at the stored pipe object, so diagram events reach
            ' this array entry.
            PipeObj(MaxPipeIndex).GoPipe.AFTPipe = PipeObj(MaxPipeIndex)

            FORMWorkspace.DiagramWS.AllowSelect = False
            PipeObj(MaxPipeIndex).ScenarioName = ComponentData.ScenarioMgr.CurrentPathName
            FORMWorkspace.GoCurrentPipe = PipeObj(MaxPipeIndex).GoPipe
            FORMWorkspace.DiagramWS.Document.Add(FORMWorkspace.GoCurrentPipe)
            FORMWorkspace.DiagramWS.Document.LinksLayer.MoveBefore(Nothing, FORMWorkspace.GoCurrentPipe)

            PipeObj(MaxPipeIndex).GoPipe.RealLink.SetPoint(0, Points(PointIndex - 1))
            PipeObj(MaxPipeIndex).GoPipe.RealLink.SetPoint(1, Points(PointIndex))
            PointIndex = PointIndex + 1
            PipeObj(MaxPipeIndex).GoPipe.AFTSnapToGrid(FORMWorkspace.DiagramWS, UndoRedoMgr.ActionSetTypeEnum.actionSetUndefined)

            FORMWorkspace.GoCurrentPipe.AFTPipe.UpdateLabel(True)
            UpdateObjectLabel(FORMWorkspace.GoCurrentPipe)
            ComponentData.ModelChangeEffect(-1, True, False)
            PipeChangeEffect(MaxPipeIndex, True)
            ' Each added pipe is recorded under the split-pipe action set, so a single undo can
            ' reverse the whole split.
            UndoRedoManager.AddAction_WorkspaceAdd(UndoRedoMgr.actionObjTypeEnum.actionObjTypePipe, PipeObj(MaxPipeIndex).Number, UndoRedoMgr.ActionSetTypeEnum.actionSetSplitPipeIntermediateElev)
        Next NewIndex

        ' New junction k (from 0) sits at Points(k + 1), between the upstream center and the
        ' downstream center.
        PointIndex = 1
        For NewIndex = 0 To NewJcts.Count - 1
            MaxJctIndex = MaxJctIndex + 1
            ' The branch-junction count and the JctBranch array grow together, and the new
            ' junction is stored at that branch position as well as in JctObj.
            ComponentData.NumberOfComponentTypes(1) = ComponentData.NumberOfComponentTypes(1) + 1
            BranchIndex = ComponentData.NumberOfComponentTypes(1)
            ReDim Preserve JctBranch(BranchIndex)
            NewNumber = FindAvailJctNum(-1)
            ReDim Preserve JctObj(MaxJctIndex)
            JctObj(MaxJctIndex) = New JunctionCommon
            JctObj(MaxJctIndex).InitializeJctType(1)
            JctObj(MaxJctIndex).CopyMeFrom(NewJcts(NewIndex), 0)
            JctObj(MaxJctIndex).Number = NewNumber
            JctObj(MaxJctIndex).JctIndex = MaxJctIndex
            JctObj(MaxJctIndex).GoJunction.AFTJunction = JctObj(MaxJctIndex)

            FORMWorkspace.DiagramWS.AllowSelect = False
            JctObj(MaxJctIndex).ScenarioName = ComponentData.ScenarioMgr.CurrentPathName
            FORMWorkspace.GoCurrentJunction = JctObj(MaxJctIndex).GoJunction
            FORMWorkspace.DiagramWS.Document.Add(FORMWorkspace.GoCurrentJunction)
            FORMWorkspace.DiagramWS.Document.DefaultLayer.MoveAfter(Nothing, FORMWorkspace.GoCurrentJunction)
            FORMWorkspace.DiagramWS.Document.Add(FORMWorkspace.GoCurrentJunction.AFTLabel)
            FORMWorkspace.DiagramWS.Document.DefaultLayer.MoveAfter(Nothing, FORMWorkspace.GoCurrentJunction.AFTLabel)

            ' The junction's center is set to its computed point before it is snapped to the grid.
            JctObj(MaxJctIndex).GoJunction.Center = Points(PointIndex)
            PointIndex = PointIndex + 1
            JctObj(MaxJctIndex).GoJunction.Image.Image = GetJunctionIcon(JunctionTypeEnum.BRANCH, ComponentData.ToolboxData(1).UserDefaultIcon, RotateFlipType.RotateNoneFlipNone, ComponentData.ToolboxData(1).UserDefaultColor, False)
            JctObj(MaxJctIndex).GoJunction.AFTSnapToGrid(FORMWorkspace.DiagramWS, UndoRedoMgr.ActionSetTypeEnum.actionSetUndefined)
            JctBranch(BranchIndex) = JctObj(MaxJctIndex)

            ComponentData.ModelChangeEffect(-1, True, False)
            JctChangeEffect(MaxJctIndex, True)
            SetModelStatus(False, False, True)
            UndoRedoManager.AddAction_WorkspaceAdd(UndoRedoMgr.actionObjTypeEnum.actionObjTypeJct, JctObj(MaxJctIndex).Number, UndoRedoMgr.ActionSetTypeEnum.actionSetSplitPipeIntermediateElev)
        Next NewIndex

        ' No pipe is attached to a junction explicitly here; the code relies on AutoConnectAll
        ' after all objects are placed.
        ComponentData.AutoConnectAll(False, False)
        ' Closes the undo set opened by the delete and re-paste in
        ' SplitPipeIntermediateElev_CreateNewPipes.
        UndoRedoManager.FinalizeUndoSet(False)
    End Sub

    ''' <summary>
    ''' Iterates to the array's upper bound rather than MaxPipeIndex, so every slot from 1 to
    ''' PipeObj.Length - 1 must hold a pipe.
    ''' </summary>
    Friend Sub ResetPipeElevationsToJcts()
        For PipeIndex As Integer = 1 To PipeObj.Length - 1
            PipeObj(PipeIndex).SetEndElevationsToJcts()
        Next
    End Sub

#End Region


End Module
