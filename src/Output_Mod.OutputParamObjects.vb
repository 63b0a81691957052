' Builds the OutputParameter tables that describe the output columns: pipe and junction steady
' results, pipe transient values, pump, valve and tank summaries, the cost report, junction
' transient graphs, steady and transient slurry results, force sets, and the pipe and junction
' special columns. Each table is ReDim'd to its size constant, then a loop creates an entry per
' index from 1, sets table defaults, and lets a Select Case on the index override them; all but
' the special-column loops then copy the texts into the ENGLISH fields. The transient slurry table
' reads the steady slurry table, so it must come after it. Setup-time state such as
' ComplexityLevel, XTSEnabled and automated sizing decides which entries start hidden.
Option Strict Off
Option Explicit On

Partial Module Output_Mod
    ''' <summary>
    ''' Works only by side effect on ComponentData. Each table array is replaced with a new one, so
    ''' a second call discards every entry from the first, including any AppDefault or DisplayStatus
    ''' changed in between. Values read from elsewhere, namely ComplexityLevel, XTSEnabled,
    ''' IsAutomatedSizingUsedAny, the unit system used for the valve view and LanguageObj, are read
    ''' once during the call, so a change to any of them reaches these tables only after the routine
    ''' runs again.
    ''' </summary>
    Friend Sub SetUpOutputParamObjects()
        ' TempString holds each header text just before SetHeaderText. It is reused for every
        ' entry in every table.
        Dim TempString As String
        ' Holds the object word that some pump descriptions splice into their text. It is set
        ' once, just before the pump loop, and no other table reads it, so every other table
        ' builds its descriptions from plain literals.
        Dim ObjTypeName As String
        ' NextIndex is shared by every loop, and each For resets it, so the loops can run one
        ' after another without clearing it.
        Dim NextIndex As Integer

        ' In EXE_Mode any runtime error later in this routine is skipped and execution continues
        ' at the next statement. A failing assignment then leaves that property as it was instead
        ' of stopping the setup. Outside EXE_Mode, errors reach the caller.
        If EXE_Mode Then
            ' No On Error GoTo 0 follows anywhere in this Sub, so in EXE_Mode the handler stays in
            ' force for every table built below and for the language update at the very end, not
            ' just for the pipe table.
            On Error Resume Next
        End If

        '---------------------------
        'PIPE STEADY STATE OUTPUTS

        '----------
        ReDim ComponentData.PipeOutputParams(PipeNumOutputs)

        'Set up the asic properites for the object
LoopTop1:
        ' ReDim creates indices 0 to PipeNumOutputs, but only 1 to PipeNumOutputs are filled
        ' below, so slot 0 stays Nothing. Every other slot gets a new OutputParameter, so no slot
        ' in 1 to PipeNumOutputs is Nothing after this loop.
        For NextIndex = 1 To PipeNumOutputs
            ' Every slot gets a brand-new object, so nothing assigned during an earlier call, such
            ' as a changed DisplayStatus or AppDefault, carries over into the new table. Whatever
            ' the defaults and the matching arm below do not assign stays at the value a freshly
            ' constructed OutputParameter starts with.
            ComponentData.PipeOutputParams(NextIndex) = New OutputParameter
            ' Every pipe entry starts from these defaults: not hidden, outside the default grid,
            ' sortable, a result rather than an input, numeric, and archived at every level. The
            ' Case arms below set only what differs from these.
            With ComponentData.PipeOutputParams(NextIndex)
                ' ID always equals the slot index, so the ID constants double as array positions.
                ' For example PipeVdot is 3, so the volumetric flow entry sits in slot 3 and
                ' carries ID 3, and code can reach a column by its constant without searching the
                ' array.
                .ID = NextIndex
                ' Every slot of this table gets the pipe object type, the Undefined placeholder
                ' slots included, so the object type alone does not tell a real pipe column from a
                ' placeholder; DisplayStatus and the Undefined texts do.
                .ObjType = OutParamObjType.CompTypePipe
                ' 0 leaves the entry available. Many arms below set -1, the value the existing
                ' note on the transient Case Else describes as not normally available.
                .DisplayStatus = 0
                ' 0 keeps the entry out of the default grid view. The positive values assigned
                ' after the loop give the column position.
                .AppDefault = 0
                .CanBeSorted = True
                ' Entries start as results. Geometry, names, status and design factors mark
                ' themselves as inputs in their arms, and Case Else marks every unmatched slot as
                ' an input as well.
                .InputType = False
                .TextOnlyOutput = False
                ' Arms lower this to HeatTransfer, StaticArea, XTS or Never where needed. A result
                ' column whose arm says nothing about archiving, hidden ones such as PipePstatAVG
                ' and the temperatures included, is archived at every level.
                .ArchiveTransient = archivelevelEnum.archivelevelAlways

                ' Case arms are matched by value, so the order they are written in does not decide
                ' which entry gets which settings. An index matched by no arm goes to Case Else.
                Select Case NextIndex
                    ' Worked example: NextIndex 1 and 2 match no arm, because the lowest pipe
                    ' constant is PipeVdot at 3, so both run Case Else and become hidden Undefined
                    ' slots. The same happens to 5, 6, 20, 32 to 34, 38 to 50, the other gaps
                    ' between named constants further up, 177 to 190, and 195 and 196 at the top
                    ' of the 1 to 196 range.
                    Case PipeVdot
                        ' The control name and the header are separate strings set side by side.
                        ' For this entry they differ, the long "Volumetric Flow Rate" against the
                        ' short "Vol. Flow Rate", and each is copied to its own ENGLISH field
                        ' after the Select.
                        .OutputCtrlName = "Volumetric Flow Rate"
                        TempString = "Vol. Flow Rate"
                        .SetHeaderText(TempString)
                        ' VRText is the short label, ending in " = ", that goes in front of a
                        ' value. The pipe defaults never assign it, so an arm that leaves it
                        ' unset, such as PipeMach or PipeHSS, keeps whatever a new OutputParameter
                        ' starts with.
                        .VRText = "Q = "
                        .Description = "Volumetric flow rate in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        ' Volumetric flow, mass flow and velocity make up the VolumeEnergy group
                        ' of this table, together with the accumulated flows further down. The
                        ' pressures, gradients and gradelines that follow are put in
                        ' Flow_Gradeline instead.
                        .OutputGroup = OutputGroupEnum.VolumeEnergy

                    Case PipeMdot
                        .OutputCtrlName = "Mass Flow Rate"
                        TempString = "Mass Flow Rate"
                        .SetHeaderText(TempString)
                        .VRText = "m' = "
                        .Description = "Mass flow rate in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlow
                        .OutputGroup = OutputGroupEnum.VolumeEnergy

                    Case PipeV
                        .OutputCtrlName = "Velocity"
                        TempString = "Velocity"
                        .SetHeaderText(TempString)
                        .VRText = "V = "
                        .Description = "Average velocity in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVelocity
                        .OutputGroup = OutputGroupEnum.VolumeEnergy

                    ' Inlet and outlet static pressures are shown from the start and later take
                    ' positions 12 and 13 of the default pipe view, after the loop finishes.
                    Case PipePstatIN
                        .OutputCtrlName = "Pressure Static Inlet"
                        TempString = "P Static In"
                        .SetHeaderText(TempString)
                        .VRText = "P In = "
                        .Description = "Static pressure at pipe inlet"
                        .UsesUnits = True
                        ' Point pressures at inlet, outlet, average, maximum and minimum use
                        ' unitsPressure. Differences and drops further down use unitsPressureLoss
                        ' instead, and the ambient pressures use the absolute type
                        ' unitsPressureAbs.
                        .UnitType = UnitTypeEnum.unitsPressure
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case PipePstatOUT
                        .OutputCtrlName = "Pressure Static Outlet"
                        TempString = "P Static Out"
                        .SetHeaderText(TempString)
                        .VRText = "P Out = "
                        .Description = "Static pressure at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressure
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case PipePstatAVG
                        ' The average static pressure starts hidden but still gets full texts,
                        ' units and a group, so bringing the column back shows a proper header and
                        ' description. PipePstagAVG, PipeTstagAVG, the heat transfer entries and
                        ' several others follow the same pattern of hidden but fully described.
                        .DisplayStatus = -1
                        .OutputCtrlName = "Pressure Static Average"
                        TempString = "P Static Avg"
                        .SetHeaderText(TempString)
                        .VRText = "P Avg = "
                        .Description = "Average static pressure in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressure
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case PipePstagIN
                        .OutputCtrlName = "Pressure Stagnation Inlet"
                        TempString = "P Stag. In"
                        .SetHeaderText(TempString)
                        .VRText = "Po In = "
                        .Description = "Stagnation (total) pressure at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressure
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case PipePstagOUT
                        .OutputCtrlName = "Pressure Stagnation Outlet"
                        TempString = "P Stag. Out"
                        .SetHeaderText(TempString)
                        .VRText = "Po Out = "
                        .Description = "Stagnation (total) pressure at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressure
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case PipePstagAVG
                        .DisplayStatus = -1
                        .OutputCtrlName = "Pressure Stagnation Average"
                        TempString = "P Stag. Avg"
                        .SetHeaderText(TempString)
                        .VRText = "Po Avg = "
                        .Description = "Average (total) stagnation pressure in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressure
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    ' Maximum and minimum static pressure are shown from the start and take
                    ' positions 4 and 5 of the default pipe view, right after name, volumetric
                    ' flow and velocity.
                    Case PipePstatMAX
                        .OutputCtrlName = "Pressure Static Maximum"
                        TempString = "P Static Max"
                        .SetHeaderText(TempString)
                        .VRText = "P Max = "
                        .Description = "Maximum static pressure in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressure
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case PipePstatMIN
                        .OutputCtrlName = "Pressure Static Minimum"
                        TempString = "P Static Min"
                        .SetHeaderText(TempString)
                        .VRText = "P Min = "
                        .Description = "Minimum static pressure in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressure
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case PipePdyn
                        .OutputCtrlName = "Pressure Dynamic"
                        TempString = "Dyn. Pres."
                        .SetHeaderText(TempString)
                        .VRText = "P Dyn = "
                        .Description = "Dynamic pressure in pipe"
                        .UsesUnits = True
                        ' Dynamic pressure uses the pressure-loss unit type, the same as the
                        ' differences below it, not the unitsPressure type used by the point
                        ' pressures above it.
                        .UnitType = UnitTypeEnum.unitsPressureLoss
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    ' The total static difference is default position 9 of the pipe view, right
                    ' after the total stagnation difference at 8 and before the gravity loss at
                    ' 10.
                    Case PipePstatTOT
                        .OutputCtrlName = "Pressure Loss Static Total"
                        TempString = "dP Static Total"
                        .SetHeaderText(TempString)
                        .VRText = "dPtot = "
                        .Description = "Static pressure difference from pipe inlet to outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressureLoss
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case PipePstatFTOT
                        .OutputCtrlName = "Pressure Loss Static Friction Wall"
                        TempString = "dP Static Friction Wall"
                        .SetHeaderText(TempString)
                        .VRText = "dPfctw = "
                        ' Wall friction and component losses are split into two shown columns here
                        ' and in the next arm; PipePstatTOTFRIC further down holds their combined
                        ' total as a hidden, never archived entry.
                        .Description = "Static pressure drop along pipe due to pipe wall friction but not components in the pipe (e.g. fittings). Equal to stagnation loss due to pipe wall friction because velocity is constant."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressureLoss
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case PipePstatKTOT
                        .OutputCtrlName = "Pressure Loss Static Friction Component"
                        TempString = "dP Static Component"
                        .SetHeaderText(TempString)
                        .VRText = "dPcom = "
                        .Description = "Static pressure drop of components (fittings & losses) in the pipe. Excludes pipe wall friction."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressureLoss
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    ' PipePGRAV is 21, so slot 20, between it and PipePstatKTOT at 19, has no arm
                    ' and becomes an Undefined slot. The gravity loss is default position 10 of
                    ' the pipe view.
                    Case PipePGRAV
                        .OutputCtrlName = "Pressure Loss Gravity"
                        TempString = "dP Gravity"
                        .SetHeaderText(TempString)
                        .VRText = "dPgrv = "
                        .Description = "Pressure drop along pipe due to gravity (pipe elevation changes)"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressureLoss
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case PipePstagTOT
                        .OutputCtrlName = "Pressure Loss Stag. Total"
                        TempString = "dP Stag. Total"
                        .SetHeaderText(TempString)
                        .VRText = "dPo = "
                        .Description = "Stagnation pressure difference from pipe inlet to outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressureLoss
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    ' Per its description this is a stagnation drop per unit length; for example a
                    ' drop of 50 pressure units along a length of 100 would read 0.5 here.
                    Case PipePstagDXTOT
                        .OutputCtrlName = "Pressure Gradient Stag. Total"
                        TempString = "dP/dx"
                        .SetHeaderText(TempString)
                        .VRText = "dP/dx = "
                        .Description = "Stagnation (total) pressure drop per unit length along pipe"
                        .UsesUnits = True
                        ' The three pressure gradients use the per-length pressure-loss unit type,
                        ' while the head gradient PipeHDX just below uses the head-loss-per-length
                        ' type instead.
                        .UnitType = UnitTypeEnum.unitsPressureLossPerLength
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case PipePstatFWALLDX
                        .OutputCtrlName = "Pressure Gradient Friction Wall"
                        TempString = "dPfw/dx"
                        .SetHeaderText(TempString)
                        .VRText = "dPfw/dx = "
                        .Description = "Pressure drop per unit length along pipe due to wall friction only but not components in the pipe (e.g. fittings)."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressureLossPerLength
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case PipePstatGRAVDX
                        .OutputCtrlName = "Pressure Gradient Gravity"
                        TempString = "dPg/dx"
                        .SetHeaderText(TempString)
                        .VRText = "dPg/dx = "
                        .Description = "Pressure drop per unit length along pipe due to gravity only"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressureLossPerLength
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case PipeHDX
                        .OutputCtrlName = "Head Gradient"
                        TempString = "dH/dx"
                        .SetHeaderText(TempString)
                        .VRText = "dH/dx = "
                        .Description = "Head loss per unit length along pipe due to pipe wall friction only but not components in the pipe (e.g. fittings)."
                        .UsesUnits = True
                        ' PipeHDX is the only pipe steady entry that uses unitsHeadLossPerLength;
                        ' the slurry tables use the same type for their Iw, Im and Jm gradients.
                        .UnitType = UnitTypeEnum.unitsHeadLossPerLength
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case PipeHGLIN
                        .OutputCtrlName = "Gradeline Hydraulic Inlet (HGL)"
                        TempString = "HGL Inlet"
                        .SetHeaderText(TempString)
                        .Description = "Hydraulic gradeline (HGL) at pipe inlet"
                        .VRText = "HGL In = "
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case PipeHGLOUT
                        .OutputCtrlName = "Gradeline Hydraulic Outlet (HGL)"
                        TempString = "HGL Outlet"
                        .SetHeaderText(TempString)
                        .VRText = "HGL Out = "
                        .Description = "Hydraulic gradeline (HGL) at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case PipeEGLIN
                        .OutputCtrlName = "Gradeline Energy Inlet (EGL)"
                        TempString = "EGL Inlet"
                        .SetHeaderText(TempString)
                        .VRText = "EGL In = "
                        .Description = "Energy gradeline (EGL) at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case PipeEGLOUT
                        .OutputCtrlName = "Gradeline Energy Outlet (EGL)"
                        TempString = "EGL Outlet"
                        .SetHeaderText(TempString)
                        .VRText = "EGL Out = "
                        .Description = "Energy gradeline (EGL) at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    ' Head loss dH is default position 11 of the pipe view. Its description counts
                    ' both wall friction and fittings, while Resistance Wall further down covers
                    ' wall friction only.
                    Case PipeDH
                        .OutputCtrlName = "Head Loss (dH)"
                        TempString = "dH"
                        .SetHeaderText(TempString)
                        .VRText = "dH = "
                        .Description = "Head loss in pipe. Includes losses due to friction and fittings & losses."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    ' PipeTstagIN and PipeTstagOUT are hidden and get only a description, units
                    ' and group. No control name, header text or result-window text is set for
                    ' them.
                    Case PipeTstagIN
                        .DisplayStatus = -1
                        .Description = "Stagnation (total) temperature at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsTemperature
                        .OutputGroup = OutputGroupEnum.Temperatures

                    Case PipeTstagOUT
                        .DisplayStatus = -1
                        .Description = "Stagnation (total) temperature at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsTemperature
                        .OutputGroup = OutputGroupEnum.Temperatures

                    ' Unlike the inlet and outlet stagnation temperatures just above, the average
                    ' gets a control name, header and result-window text, but it is hidden in the
                    ' same unconditional way.
                    Case PipeTstagAVG
                        .DisplayStatus = -1
                        .OutputCtrlName = "Temperature Stagnation Average"
                        TempString = "T Stag. Avg"
                        .SetHeaderText(TempString)
                        .VRText = "To Avg = "
                        .Description = "Average stagnation (total) temperature in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsTemperature
                        .OutputGroup = OutputGroupEnum.Temperatures

                    ' Select Case never falls through to the next arm. This index is only hidden
                    ' and gets none of the density text that PipeRho sets below, so it has no
                    ' control name, header, units or group of its own.
                    Case PipeRhoAVG
                        .DisplayStatus = -1

                    ' PipeRho at 52 carries the density text, while PipeRhoAVG at 51 just above is
                    ' a separate, hidden slot with none of it.
                    Case PipeRho
                        .OutputCtrlName = "Density of Fluid Average"
                        TempString = "Density Avg"
                        .SetHeaderText(TempString)
                        .VRText = "Rho Avg = "
                        .Description = "Average static density of fluid in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsDensity
                        .OutputGroup = OutputGroupEnum.Density

                    Case PipeVisc
                        .OutputCtrlName = "Viscosity of Fluid Average"
                        TempString = "Viscosity Avg"
                        .SetHeaderText(TempString)
                        .VRText = "Mu Avg = "
                        .Description = "Average dynamic viscosity of fluid in pipe. If a non-Netownian model is used, this is the apparent, Newtonian viscosity."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsViscositydyn
                        .OutputGroup = OutputGroupEnum.Viscosity

                    ' This is hidden only, with no text. Like PipePVAP_OUT below, it gets none of
                    ' the settings of PipePvapMIN.
                    Case PipePVAP_IN
                        .DisplayStatus = -1

                    Case PipePVAP_OUT
                        .DisplayStatus = -1

                    ' PipePvapMIN is 68, so slots 64 to 67, between it and PipePVAP_OUT at 63,
                    ' have no arm and become Undefined.
                    Case PipePvapMIN
                        .OutputCtrlName = "Vapor Pressure Minimum"
                        TempString = "Vapor Pressure Min"
                        .SetHeaderText(TempString)
                        .VRText = "Pv Min = "
                        .Description = "Minimum fluid vapor pressure in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressure
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    ' Heat rate and heat flux are hidden, and they are archived only at the
                    ' heat-transfer archive level, not at every level.
                    Case PipeqHeatRate
                        ' Heat rate and heat flux are hidden at every complexity level: their arms
                        ' set -1 unconditionally and add no complexity check.
                        .DisplayStatus = -1
                        .OutputCtrlName = "Heat Rate"
                        TempString = "Heat Rate"
                        .SetHeaderText(TempString)
                        .VRText = "q = "
                        .Description = "Rate of heat flow into pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHeatRate
                        .OutputGroup = OutputGroupEnum.HeatTransfer
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer

                    Case PipeqHeatFlux
                        .DisplayStatus = -1
                        .OutputCtrlName = "Heat Flux"
                        TempString = "Heat Flux"
                        .SetHeaderText(TempString)
                        .VRText = "q' = "
                        .Description = "Heat flux into pipe based on the pipe inner wall area"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHeatFlux
                        .OutputGroup = OutputGroupEnum.HeatTransfer
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer

                    ' The inlet and outlet wall temperatures are hidden unconditionally; only the
                    ' average wall temperature below also carries a complexity check.
                    Case PipeTWALLin
                        .DisplayStatus = -1
                        .OutputCtrlName = "Temperature Wall Inlet"
                        TempString = "Twall In"
                        .SetHeaderText(TempString)
                        .VRText = "Tw In = "
                        .Description = "Inside wall temperature at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsTemperature
                        .OutputGroup = OutputGroupEnum.Temperatures

                    Case PipeTwallOut
                        .DisplayStatus = -1
                        .OutputCtrlName = "Temperature Wall Outlet"
                        TempString = "Twall Out"
                        .SetHeaderText(TempString)
                        .VRText = "Tw Out = "
                        .Description = "Inside wall temperature at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsTemperature
                        .OutputGroup = OutputGroupEnum.Temperatures

                    Case PipeTwallAVG
                        .DisplayStatus = -1
                        .OutputCtrlName = "Temperature Wall Average"
                        TempString = "Twall Avg"
                        .SetHeaderText(TempString)
                        .VRText = "Tw Avg = "
                        .Description = "Average inside wall temperature along pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsTemperature
                        .OutputGroup = OutputGroupEnum.Temperatures
                        ' This check runs once, when the table is built. A later change of
                        ' ComplexityLevel leaves the column as it is until SetUpOutputParamObjects
                        ' runs again.
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    ' PipeFWall is 74, so slots 75 to 77, before PipeEnergyIn at 78, have no arm
                    ' and become Undefined.
                    Case PipeFWall
                        .OutputCtrlName = "Resistance Wall"
                        TempString = "Resistance Wall"
                        .SetHeaderText(TempString)
                        .VRText = "Rwall = "
                        ' Resistance Wall covers wall friction only, while PipeTotalR at 172 uses
                        ' the whole head loss; both use unitsResistance and the Other group.
                        .Description = "Hydraulic resistance along pipe due to pipe wall friction but not components in the pipe (e.g. fittings) (= DHwall/Q^2)"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsResistance
                        .OutputGroup = OutputGroupEnum.Other

                    Case PipeEnergyIn
                        .DisplayStatus = -1
                        .OutputCtrlName = "Flow Energy Inlet"
                        TempString = "Energy In"
                        .SetHeaderText(TempString)
                        .VRText = "E In = "
                        .Description = "Flow energy at pipe inlet (mass flow rate times inlet stagnation enthalpy)"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHeatRate
                        .OutputGroup = OutputGroupEnum.Other
                        ' Together with the -1 at the top of this arm, this leaves PipeEnergyIn
                        ' hidden whatever the complexity level; PipeEnergyOut, PipeHTModel and
                        ' PipeDsgnFacHT have the same pairing of an unconditional -1 and a
                        ' complexity check.
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    Case PipeEnergyOut
                        .DisplayStatus = -1
                        .OutputCtrlName = "Flow Energy Outlet"
                        TempString = "Energy Out"
                        .SetHeaderText(TempString)
                        .VRText = "E Out = "
                        .Description = "Flow energy at pipe outlet (mass flow rate times outlet stagnation enthalpy)"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHeatRate
                        .OutputGroup = OutputGroupEnum.Other
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    ' The internal, external and overall convection coefficients are all hidden
                    ' and share unitsHeatTransferCoef; they differ only in the fluid, wall or
                    ' ambient ends and the reference area named in each description.
                    Case PipeHTcINT
                        .DisplayStatus = -1
                        .OutputCtrlName = "Convection Coef. Internal"
                        TempString = "Int. Conv. Coef."
                        .SetHeaderText(TempString)
                        .VRText = "h Int. = "
                        .Description = "Average heat transfer convection coefficient between the fluid and the inner pipe wall referenced to pipe inner wall area"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHeatTransferCoef
                        .OutputGroup = OutputGroupEnum.HeatTransfer

                    ' PipeHTcEXT is 168, not a number between 80 and 81; Select matches by value,
                    ' so writing this arm here has no effect on which slot receives it.
                    Case PipeHTcEXT
                        .DisplayStatus = -1
                        .OutputCtrlName = "Convection Coef. External"
                        TempString = "Ext. Conv. Coef."
                        .SetHeaderText(TempString)
                        .VRText = "h Ext. = "
                        .Description = "Average heat transfer convection coefficient between the outer pipe wall and the ambient referenced to outer-most surface area"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHeatTransferCoef
                        .OutputGroup = OutputGroupEnum.HeatTransfer

                    Case PipeHTcTotal
                        .DisplayStatus = -1
                        .OutputCtrlName = "Convection Coef. Overall"
                        TempString = "Overall Conv. Coef."
                        .SetHeaderText(TempString)
                        .VRText = "U = "
                        .Description = "Average heat transfer convection coefficient between the fluid and the ambient temperature referenced to pipe inner wall area"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHeatTransferCoef
                        .OutputGroup = OutputGroupEnum.HeatTransfer

                    ' PipeFRic is 86, so slots 82 to 85, and 87 and 88 before PipeRe at 89, have
                    ' no arm and become Undefined.
                    Case PipeFRic
                        .OutputCtrlName = "Friction Factor"
                        TempString = "f"
                        .SetHeaderText(TempString)
                        .VRText = "f = "
                        .Description = "Average friction factor in pipe"
                        .UsesUnits = False
                        ' Dimensionless and text columns pair UsesUnits False with UnitType -1.
                        ' The pipe loop defaults do not set either one, so each arm sets both.
                        .UnitType = -1
                        .OutputGroup = OutputGroupEnum.Other

                    Case PipeRe
                        .OutputCtrlName = "Reynolds Number"
                        TempString = "Reynolds No."
                        .SetHeaderText(TempString)
                        .VRText = "Re = "
                        .Description = "Average Reynolds number in pipe"
                        .UsesUnits = False
                        .UnitType = -1
                        .OutputGroup = OutputGroupEnum.Other

                    Case PipeMach
                        ' The Mach number at 90 is only hidden and gets no texts, units or group,
                        ' so its ENGLISH copies take whatever a new OutputParameter holds.
                        .DisplayStatus = -1

                    ' Per its description this is the friction factor times length over diameter;
                    ' for example f of 0.02 with an L/D of 500 gives 10.
                    Case PipeKfric_LID
                        .OutputCtrlName = "Loss Factor Friction (fL/D)"
                        TempString = "fL/D"
                        .SetHeaderText(TempString)
                        .VRText = "Kf = "
                        .Description = "Friction factor times length divided by diameter"
                        .UsesUnits = False
                        .UnitType = -1
                        .OutputGroup = OutputGroupEnum.LossCoeff

                    Case PipeKfitt
                        .OutputCtrlName = "Loss Factor Components (K)"
                        TempString = "K"
                        .SetHeaderText(TempString)
                        .VRText = "Kc = "
                        .Description = "K loss factor in pipe due to fittings (additional losses)"
                        .UsesUnits = False
                        .UnitType = -1
                        .OutputGroup = OutputGroupEnum.LossCoeff

                    ' Continuing the example above, fL/D of 10 with a fittings K of 1.5 gives a
                    ' total of 11.5 in this column.
                    Case PipeKtot
                        .OutputCtrlName = "Loss Factor Total (fL/D + K)"
                        TempString = "fL/D + K"
                        .SetHeaderText(TempString)
                        .VRText = "Kt = "
                        .Description = "Total pipe friction and K factor due to fittings"
                        .UsesUnits = False
                        .UnitType = -1
                        .OutputGroup = OutputGroupEnum.LossCoeff
                        ' The total loss factor is never archived for transients. The separate
                        ' fL/D and K columns keep the default of archiving at every level.
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    Case PipeL
                        .OutputCtrlName = "Length"
                        TempString = "Length"
                        .SetHeaderText(TempString)
                        .VRText = "L = "
                        .Description = "Pipe length"
                        .UsesUnits = True
                        ' Length, equivalent length and elevations use the head unit type, so they
                        ' show in the same length unit as head.
                        .UnitType = UnitTypeEnum.unitsHead
                        .InputType = True
                        .OutputGroup = OutputGroupEnum.LossCoeff
                        ' Geometry and input values are archived at the StaticArea level rather
                        ' than at every level.
                        .ArchiveTransient = archivelevelEnum.archivelevelStaticArea

                    ' The hydraulic diameter entry is matched on the literal 103, not on a named
                    ' pipe index. Renumbering the named constants does not move it, and it exists
                    ' only when PipeNumOutputs is at least 103.
                    Case 103
                        .OutputCtrlName = "Diameter Hydraulic"
                        TempString = "Hyd. Diameter"
                        .SetHeaderText(TempString)
                        .VRText = "Dh = "
                        .Description = "Pipe hydraulic diameter"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsDiameter
                        .InputType = True
                        .OutputGroup = OutputGroupEnum.LossCoeff
                        .ArchiveTransient = archivelevelEnum.archivelevelStaticArea

                    ' Flow area uses the area unit type and is archived at StaticArea, like the
                    ' other geometry inputs length and hydraulic diameter.
                    Case PipeA
                        .OutputCtrlName = "Area Flow"
                        TempString = "Flow Area"
                        .SetHeaderText(TempString)
                        .VRText = "A = "
                        .Description = "Pipe cross-sectional flow area"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsArea
                        .InputType = True
                        .OutputGroup = OutputGroupEnum.LossCoeff
                        .ArchiveTransient = archivelevelEnum.archivelevelStaticArea

                    ' PipeRoughness is 105, so slot 106 has no arm and becomes Undefined.
                    ' Roughness is text-only and never archived, unlike length, diameter and area,
                    ' which are numeric inputs.
                    Case PipeRoughness
                        .OutputCtrlName = "Roughness Parameter"
                        TempString = "Roughness"
                        .SetHeaderText(TempString)
                        .VRText = "eps = "
                        .Description = "Roughness parameter for friction model"
                        .UsesUnits = False
                        .UnitType = -1
                        ' Text-only input columns such as this one are made unsortable. PipeName
                        ' further down is the one text-only column left sortable.
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.LossCoeff
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' Ambient temperature is an input that stays hidden; its arm does not change
                    ' the archive level, so it keeps every-level archiving.
                    Case PipeTAMB
                        .DisplayStatus = -1
                        .OutputCtrlName = "Temperature Ambient"
                        TempString = "T Ambient"
                        .SetHeaderText(TempString)
                        .VRText = "T Amb = "
                        .Description = "Ambient temperature outside of pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsTemperature
                        .InputType = True
                        .OutputGroup = OutputGroupEnum.Temperatures

                    Case PipeHTModel
                        .DisplayStatus = -1
                        .OutputCtrlName = "Heat Transfer Model"
                        TempString = "Heat Transfer Model"
                        .SetHeaderText(TempString)
                        .VRText = "HT Model = "
                        .Description = "Heat transfer model in pipe"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.LossCoeff
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    ' The fluid name is the only text-only pipe input placed in the FluidModel
                    ' group; the other text inputs sit in LossCoeff or Sizing.
                    Case PipeFTypeName
                        .OutputCtrlName = "Fluid Name"
                        TempString = "Fluid"
                        .SetHeaderText(TempString)
                        .VRText = "Fluid = "
                        .Description = "Name of fluid in pipe"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.FluidModel
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' The connected junctions are shown as text, not as numbers, so the column
                    ' cannot be sorted and is never archived.
                    Case PipeJNumsCONNECTED
                        .OutputCtrlName = "Junctions Connected"
                        TempString = "Junctions (Up, Down)"
                        .SetHeaderText(TempString)
                        .VRText = "Jct = "
                        .Description = "ID Numbers of junctions connected to pipe"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.LossCoeff
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    Case PipeMaterial
                        .OutputCtrlName = "Material"
                        TempString = "Pipe Material"
                        .SetHeaderText(TempString)
                        .VRText = ""
                        .Description = "Material of pipe"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.LossCoeff
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    Case PipeNoms
                        ' The sized labels are used when IsAutomatedSizingUsedAny is True at the
                        ' time this routine runs. They do not follow a later change in sizing
                        ' until the routine runs again.
                        If IsAutomatedSizingUsedAny() = True Then
                            .OutputCtrlName = "Sized Pipe Nominal Size"
                            TempString = "Sized - Nominal Size"
                            .SetHeaderText(TempString)
                            .VRText = "Sized = "
                            .Description = "Nominal pipe size after the automated sizing process"
                        Else
                            ' Without sizing the nominal size gets an empty result-window text,
                            ' like Material and Name; with sizing it gets "Sized = " from the
                            ' branch above.
                            .OutputCtrlName = "Nominal Size"
                            TempString = "Pipe Nominal Size"
                            .SetHeaderText(TempString)
                            .VRText = ""
                            .Description = "Nominal size of pipe"
                        End If
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.LossCoeff
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    Case PipeSch
                        If IsAutomatedSizingUsedAny() = True Then
                            .OutputCtrlName = "Sized Pipe Schedule/Type"
                            TempString = "Sized - Schedule/Type"
                            .SetHeaderText(TempString)
                            .VRText = "Sized = "
                            .Description = "Pipe schedule/type after the automated sizing process"
                        Else
                            .OutputCtrlName = "Schedule/Type"
                            TempString = "Pipe Schedule/Type"
                            .SetHeaderText(TempString)
                            .VRText = ""
                            .Description = "Schedule or type of material for pipe"
                        End If
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.LossCoeff
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' PipeName is 114 and is given position 1 of the default pipe view right after
                    ' the loop.
                    Case PipeName
                        .OutputCtrlName = "Name of Pipe"
                        TempString = "Name"
                        .SetHeaderText(TempString)
                        .VRText = ""
                        .Description = "User assigned name for pipe"
                        .UsesUnits = False
                        .UnitType = -1
                        ' The name stays sortable, unlike the other text-only input columns in
                        ' this table.
                        .CanBeSorted = True
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.LossCoeff
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' Pipe status gets "Status = " as its result-window text and is never
                    ' archived; the junction status later has an empty result-window text and no
                    ' archive level of its own.
                    Case PipeStatus
                        .OutputCtrlName = "Status of Pipe"
                        TempString = "Status"
                        .SetHeaderText(TempString)
                        .VRText = "Status = "
                        .Description = "Indicator of whether the pipe is open or closed"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.LossCoeff
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' PipeHSS at 116 is only hidden, and slots 117 to 126, between it and PipeHDYN
                    ' at 127, have no arm and become Undefined.
                    Case PipeHSS
                        .DisplayStatus = -1

                    Case PipeHDYN
                        .OutputCtrlName = "Head Dynamic"
                        TempString = "Dyn. Head"
                        .SetHeaderText(TempString)
                        .VRText = "H Dyn = "
                        .Description = "Dynamic head in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case PipeTimeResi
                        .OutputCtrlName = "Residence Time"
                        TempString = "Res. Time"
                        .SetHeaderText(TempString)
                        .VRText = "R Time = "
                        ' Per its description this is length divided by velocity; for example a
                        ' length of 100 at a velocity of 2 gives 50 time units. It uses unitsTime,
                        ' shared in this table only with the communication time PipeTcomm.
                        .Description = "Residence time of fluid in pipe - equal to pipe length divided by fluid velocity"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsTime
                        .OutputGroup = OutputGroupEnum.Other

                    ' Equivalent length is a result, not an input, so unlike length and elevation
                    ' it keeps every-level archiving.
                    Case PipeLeq
                        .OutputCtrlName = "Equivalent Length"
                        TempString = "Equiv. Length"
                        .SetHeaderText(TempString)
                        .VRText = "Eq. Len. = "
                        .Description = "Equivalent length of pipe which includes fitting losses"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .OutputGroup = OutputGroupEnum.Other

                    ' Pipe inlet and outlet elevations are inputs archived at StaticArea, yet they
                    ' take positions 6 and 7 of the default pipe view.
                    Case PipeEIN
                        .OutputCtrlName = "Elevation Inlet"
                        TempString = "Elevation Inlet"
                        .SetHeaderText(TempString)
                        .VRText = "El_in = "
                        .Description = "Elevation at the pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .InputType = True
                        .OutputGroup = OutputGroupEnum.LossCoeff
                        .ArchiveTransient = archivelevelEnum.archivelevelStaticArea

                    Case PipeEOUT
                        .OutputCtrlName = "Elevation Outlet"
                        TempString = "Elevation Outlet"
                        .SetHeaderText(TempString)
                        .VRText = "El_out = "
                        .Description = "Elevation at the pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .InputType = True
                        .OutputGroup = OutputGroupEnum.LossCoeff
                        .ArchiveTransient = archivelevelEnum.archivelevelStaticArea

                    ' The friction and fittings design factors are shown inputs archived at
                    ' StaticArea; the heat transfer design factor below is set up the same way but
                    ' starts hidden.
                    Case PipeDsgnFac
                        .OutputCtrlName = "Design Factor"
                        TempString = "Design Factor"
                        .SetHeaderText(TempString)
                        .VRText = "Dsgn Fct = "
                        .Description = "Design Factor for the pipe friction loss"
                        .UsesUnits = False
                        .UnitType = -1
                        .InputType = True
                        .OutputGroup = OutputGroupEnum.Other
                        .ArchiveTransient = archivelevelEnum.archivelevelStaticArea

                    Case PipeDsgnFacFl
                        .OutputCtrlName = "Design Factor Fittings & Losses"
                        TempString = "Dsgn Fct Fitting Loss"
                        .SetHeaderText(TempString)
                        .VRText = "Dsgn Fct Ftg = "
                        .Description = "Design Factor for the pipe fittings & losses"
                        .UsesUnits = False
                        .UnitType = -1
                        .InputType = True
                        .OutputGroup = OutputGroupEnum.Other
                        .ArchiveTransient = archivelevelEnum.archivelevelStaticArea

                    Case PipeDsgnFacHT
                        .DisplayStatus = -1
                        .OutputCtrlName = "Design Factor Heat Transfer"
                        TempString = "Dsgn Fct Heat Xfer"
                        .SetHeaderText(TempString)
                        .VRText = "Dsgn Fct HT = "
                        .Description = "Design Factor for the pipe heat transfer"
                        .UsesUnits = False
                        .UnitType = -1
                        .InputType = True
                        .OutputGroup = OutputGroupEnum.Other
                        .ArchiveTransient = archivelevelEnum.archivelevelStaticArea
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    ' PipeSVOL is 137, so 135 and 136 have no arm and become Undefined. Specific
                    ' volume is never archived for transients.
                    Case PipeSVOL
                        .OutputCtrlName = "Specific Volume Average"
                        TempString = "Spec. Vol. Avg"
                        .SetHeaderText(TempString)
                        .VRText = "s.v. Avg = "
                        .Description = "Average static specific volume in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsSpecificVolume
                        .OutputGroup = OutputGroupEnum.Density
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' The accumulated volume uses unitsVolume, not a flow unit, since it sums flow
                    ' over time.
                    Case PipeQAcc
                        .OutputCtrlName = "Volumetric Flow Rate Accumulated"
                        TempString = "Vol. Flow Rate Acc."
                        .SetHeaderText(TempString)
                        .VRText = "QAcc = "
                        .Description = "Cumulative volumetric flow rate in a pipe up to current time"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolume
                        .OutputGroup = OutputGroupEnum.VolumeEnergy
                        ' Accumulated values are always tagged with the XTS archive level, but the
                        ' column is hidden whenever XTSEnabled is False at setup.
                        If XTSEnabled = False Then
                            .DisplayStatus = -1
                        End If
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS

                    Case PipeMAcc
                        .OutputCtrlName = "Mass Flow Rate Accumulated"
                        TempString = "Mass Flow Rate Acc."
                        .SetHeaderText(TempString)
                        .VRText = "m'Acc = "
                        .Description = "Cumulative mass flow rate in a pipe up to current time"
                        .UsesUnits = True
                        ' The accumulated mass uses unitsMassFlUnitsAccumulate, the same type the
                        ' junction, pump, valve and tank accumulated masses use.
                        .UnitType = UnitTypeEnum.unitsMassFlUnitsAccumulate
                        .OutputGroup = OutputGroupEnum.VolumeEnergy
                        If XTSEnabled = False Then
                            .DisplayStatus = -1
                        End If
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS

                    ' PipeEGL and PipeHGL are hidden and never archived; their header is the
                    ' literal Undefined although a control name, result-window text and
                    ' description are set.
                    Case PipeEGL
                        .DisplayStatus = -1
                        .OutputCtrlName = "EGL Average"
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "EGL Avg. = "
                        .Description = "Average EGL in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    Case PipeHGL
                        .DisplayStatus = -1
                        .OutputCtrlName = "HGL Average"
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "HGL Avg. = "
                        .Description = "Average HGL in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' The combined friction loss is hidden and never archived; its two parts are
                    ' shown as PipePstatFTOT and PipePstatKTOT.
                    Case PipePstatTOTFRIC
                        .DisplayStatus = -1
                        .OutputCtrlName = "Pressure Loss Static Friction Total"
                        TempString = "dP Static Friction Total"
                        .SetHeaderText(TempString)
                        .VRText = "dPftot = "
                        .Description = "Overall static pressure drop due to wall friction and components (fittings & losses) in the pipe. Equal to stagnation loss due to friction because velocity is constant."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressureLoss
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' Model status, solution status and special condition share one shape: hidden,
                    ' empty control name, Undefined header, text-only. Unlike Case Else they are
                    ' not marked as input, stay sortable and keep every-level archiving.
                    Case PipeSMSTAT
                        .DisplayStatus = -1
                        .OutputCtrlName = ""
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .Description = "The numerical value of the model status"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.Other

                    Case PipeSLVSTAT
                        .DisplayStatus = -1
                        .OutputCtrlName = ""
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .Description = "The numerical value of the solution status"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.Other

                    Case PipeSCSPCL
                        .DisplayStatus = -1
                        .OutputCtrlName = ""
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .Description = "The numerical value of the special condition"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.Other

                    ' PipeScalePct is 153, so 146 to 152 have no arm and become Undefined. The
                    ' scale factor uses the fraction unit type, which other tables also use for
                    ' percentages.
                    Case PipeScalePct
                        .OutputCtrlName = "Scale Factor"
                        TempString = "Scale Factor"
                        .SetHeaderText(TempString)
                        .VRText = "Scl Fct = "
                        .Description = "Scaling factor applied to the pipe as a percentage of diameter. This is also referred to as the ID reduction."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsFraction
                        .OutputGroup = OutputGroupEnum.LossCoeff
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    ' PipeFVol is 154 and PipeFMass is 174; matching is by value, so placing them
                    ' together here has no effect. Slot 155 has no arm and becomes Undefined.
                    Case PipeFVol
                        .OutputCtrlName = "Volume Fluid"
                        TempString = "Fluid Volume"
                        .SetHeaderText(TempString)
                        .OutputGroup = OutputGroupEnum.Other
                        .VRText = "Fluid Vol = "
                        .Description = "The total volume of the fluid in the pipe"
                        .UsesUnits = True
                        .CanBeSorted = True
                        .UnitType = UnitTypeEnum.unitsVolume

                    Case PipeFMass
                        .OutputCtrlName = "Mass Fluid"
                        TempString = "Fluid Mass"
                        .SetHeaderText(TempString)
                        .OutputGroup = OutputGroupEnum.Other
                        .VRText = "Fluid Mass = "
                        .Description = "The total mass of the fluid in the pipe"
                        .UsesUnits = True
                        .CanBeSorted = True
                        .UnitType = UnitTypeEnum.unitsMass

                    ' Wavespeed at 156 is marked as input but keeps every-level archiving, unlike
                    ' length, diameter and area, which are archived at StaticArea.
                    Case PipeC
                        .OutputCtrlName = "Wavespeed"
                        TempString = "Wavespeed"
                        .SetHeaderText(TempString)
                        .VRText = "a = "
                        .Description = "Wavespeed in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVelocity
                        .InputType = True
                        .OutputGroup = OutputGroupEnum.Other

                    ' Ambient inlet and outlet pressures use unitsPressureAbs, unlike the
                    ' unitsPressure of the other pipe pressures. PipePAMBout is 158 and PipeSMAXP
                    ' is 160, so slot 159 becomes Undefined.
                    Case PipePAMBin
                        .OutputCtrlName = "Pressure Ambient Inlet"
                        TempString = "P Ambient In"
                        .SetHeaderText(TempString)
                        .VRText = "P Amb In = "
                        .Description = "The ambient pressure at the inlet of the pipe"
                        .UsesUnits = True
                        .CanBeSorted = True
                        .UnitType = UnitTypeEnum.unitsPressureAbs
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    Case PipePAMBout
                        .OutputCtrlName = "Pressure Ambient Outlet"
                        TempString = "P Ambient Out"
                        .SetHeaderText(TempString)
                        .VRText = "P Amb Out = "
                        .Description = "The ambient pressure at the outlet of the pipe"
                        .UsesUnits = True
                        .CanBeSorted = True
                        .UnitType = UnitTypeEnum.unitsPressureAbs
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    Case PipeSMAXP
                        .DisplayStatus = -1
                        .OutputCtrlName = ""
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .Description = "The maximum gage pressure"
                        .UsesUnits = False
                        .UnitType = UnitTypeEnum.unitsPressure
                        .OutputGroup = OutputGroupEnum.Other

                    Case PipeSMINP
                        .DisplayStatus = -1
                        .OutputCtrlName = ""
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .Description = "The minimum gage pressure"
                        .UsesUnits = False
                        .UnitType = UnitTypeEnum.unitsPressure
                        .OutputGroup = OutputGroupEnum.Other

                    ' Communication time, the Hazen-Williams factor and the vapor pressure margin
                    ' are shown results with no complexity or sizing check.
                    Case PipeTcomm
                        .OutputCtrlName = "Communication Time"
                        TempString = "Communication Time"
                        .SetHeaderText(TempString)
                        .VRText = "Tcomm = "
                        .Description = "Pipe pressure wave communication time"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsTime
                        .OutputGroup = OutputGroupEnum.Other

                    Case PipeChw
                        .OutputCtrlName = "Effective Hazen-Williams Factor"
                        TempString = "Effective Hazen-Williams"
                        .SetHeaderText(TempString)
                        .VRText = "Chw = "
                        .Description = "The effective Hazen-Williams factor for the pipe"
                        .UsesUnits = False
                        .UnitType = -1
                        .OutputGroup = OutputGroupEnum.Other

                    Case PipePVapMarginMin
                        .OutputCtrlName = "Vapor Pressure Margin Minimum"
                        TempString = "Vapor Pressure Margin Min"
                        .SetHeaderText(TempString)
                        .VRText = "Pv Margin Min = "
                        .Description = "Minimum margin between static pressure and fluid vapor pressure in pipe (inlet or outlet)"
                        .UsesUnits = True
                        ' The vapor pressure margin is a difference, so it uses the pressure-loss
                        ' unit type rather than the unitsPressure of the vapor pressure itself.
                        .UnitType = UnitTypeEnum.unitsPressureLoss
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    ' Outer surface temperatures are hidden unconditionally, with no complexity
                    ' check, the same as the inlet and outlet wall temperatures.
                    Case PipeOuterTempIn
                        .DisplayStatus = -1
                        .OutputCtrlName = "Temperature Outer Surface Inlet"
                        TempString = "T Outer Surf In"
                        .SetHeaderText(TempString)
                        .VRText = "Ts In = "
                        .Description = "Temperature of the outer-most surface (pipe wall if no insulation)e at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsTemperature
                        .OutputGroup = OutputGroupEnum.Temperatures

                    Case PipeOuterTempOut
                        .DisplayStatus = -1
                        .OutputCtrlName = "Temperature Outer Surface Outlet"
                        TempString = "T Outer Surf Out"
                        .SetHeaderText(TempString)
                        .VRText = "Ts Out = "
                        .Description = "Temperature of the outer-most surface (pipe wall if no insulation) at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsTemperature
                        .OutputGroup = OutputGroupEnum.Temperatures

                    Case PipeOuterTempAvg
                        .DisplayStatus = -1
                        .OutputCtrlName = "Temperature Outer Surface Average"
                        TempString = "T Outer Surf Avg"
                        .SetHeaderText(TempString)
                        .VRText = "Ts Avg = "
                        .Description = "Average temperature of the outer-most surface (pipe wall if no insulation) along pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsTemperature
                        .OutputGroup = OutputGroupEnum.Temperatures

                    ' Original size, schedule and cost are in the Sizing group, separate from the
                    ' sized values PipeNoms and PipeSch, whose labels switch when sizing is used.
                    Case PipeNomsORIG
                        .OutputCtrlName = "Original Pipe Nominal Size"
                        TempString = "Original - Nominal Size"
                        .SetHeaderText(TempString)
                        .VRText = "Original = "
                        .Description = "Nominal pipe size initially before automated sizing"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.Sizing
                        ' The original size, schedule and cost columns are shown only when
                        ' automated sizing is in use. Otherwise they stay hidden.
                        If IsAutomatedSizingUsedAny() = False Then
                            .DisplayStatus = -1
                        End If

                    Case PipeSchOrig
                        .OutputCtrlName = "Original Pipe Type/Schedule"
                        TempString = "Original - Type/Schedule"
                        .SetHeaderText(TempString)
                        .VRText = "Original = "
                        .Description = "Pipe type/schedule initially before automated sizing"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.Sizing
                        If IsAutomatedSizingUsedAny() = False Then
                            .DisplayStatus = -1
                        End If

                    ' Original cost uses unitsCurrency, the only currency column in these tables.
                    Case PipeCostOrig
                        .OutputCtrlName = "Original Pipe Cost/Value"
                        TempString = "Original - Cost/Value"
                        .SetHeaderText(TempString)
                        .VRText = "Orig. Cost = "
                        .Description = "Cost or value of the pipe based on the sizing parameter initially before automated sizing. Preferred units will be used."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsCurrency
                        .OutputGroup = OutputGroupEnum.Sizing
                        .ArchiveTransient = archivelevelEnum.archivelevelAlways
                        ' Without automated sizing, the original cost is both hidden and never
                        ' archived. This overrides the every-level archiving set just above.
                        If IsAutomatedSizingUsedAny() = False Then
                            .DisplayStatus = -1
                            .ArchiveTransient = archivelevelEnum.archivelevelNever
                        End If

                    Case PipeTotalR
                        .OutputCtrlName = "Resistance Total"
                        TempString = "Resistance Total"
                        .SetHeaderText(TempString)
                        .VRText = "Rtot = "
                        ' Per its description this is dH divided by Q squared; for example a head
                        ' loss of 10 at a flow of 2 gives 10 / 4 = 2.5.
                        .Description = "Hydraulic resistance along pipe due to pipe wall friction and components in the pipe (= DH/Q^2)"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsResistance
                        .OutputGroup = OutputGroupEnum.Other

                    ' The critical Reynolds number is set up as a shown column; this routine
                    ' applies no fluid-model check to it, whatever fluid is in use.
                    Case PipeRecrit
                        .OutputCtrlName = "Reynolds Number Critical"
                        TempString = "Critical Reynolds No."
                        .SetHeaderText(TempString)
                        .VRText = "Re_Cr = "
                        .Description = "Average Critical Reynolds number in pipe for Non-Newtonian Herschel-Bulkley fluids"
                        .UsesUnits = False
                        .UnitType = -1
                        .OutputGroup = OutputGroupEnum.Other

                    ' The correction strength is a dimensionless ratio and stays numeric, while
                    ' the correction state below is marked text-only.
                    Case PipeLamNewtCorrectionStrength
                        .OutputCtrlName = "Laminar and Non-Newtonian Correction Strength"
                        TempString = "Lam/NonNewt Crr Strength"
                        .SetHeaderText(TempString)
                        .VRText = "Lam Crr Strength = "
                        .Description = "The theoretical corrected loss factor divided by the uncorrected loss factor"
                        .UsesUnits = False
                        .UnitType = -1
                        .OutputGroup = OutputGroupEnum.Other

                    Case PipeLamNewtCorrectionState
                        .OutputCtrlName = "Laminar and Non-Newtonian Correction State"
                        TempString = "Lam/NonNewt Crr Applied?"
                        .SetHeaderText(TempString)
                        .VRText = "Lam Crr Applied = "
                        .Description = "Whether or not the Laminar/Non-Newtonian correction was applied to this junction"
                        .UsesUnits = False
                        .UnitType = -1
                        .OutputGroup = OutputGroupEnum.Other
                        .TextOnlyOutput = True

                    ' PipeP1 to PipeP4 are hidden. Their description is their only meaningful
                    ' text, and the header and result-window text are the literal Undefined.
                    Case PipeP1 'Pipe
                        .DisplayStatus = -1
                        .OutputCtrlName = ""
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .Description = "Value of DP_In used for losses between a pipe and junction"
                        .UsesUnits = False
                        .UnitType = -1
                        .OutputGroup = OutputGroupEnum.Other

                    Case PipeP2 'Pipe
                        .DisplayStatus = -1
                        .OutputCtrlName = ""
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .Description = "Value of DP_Out used for losses between a pipe and junction"
                        .UsesUnits = False
                        .UnitType = -1
                        .OutputGroup = OutputGroupEnum.Other

                    Case PipeP3 'Pipe
                        .DisplayStatus = -1
                        .OutputCtrlName = ""
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .Description = "Value of KPipe_In used for losses between a pipe and junction"
                        .UsesUnits = False
                        .UnitType = -1
                        .OutputGroup = OutputGroupEnum.Other

                    Case PipeP4 'Pipe
                        .DisplayStatus = -1
                        .OutputCtrlName = ""
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .Description = "Value of KPipe_Out used for losses between a pipe and junction"
                        .UsesUnits = False
                        .UnitType = -1
                        .OutputGroup = OutputGroupEnum.Other

                    ' Indices with no named arm are hidden, labelled Undefined, made text-only
                    ' input and never archived. Adding a new pipe output constant without an arm
                    ' here lands it in this branch.
                    Case Else
                        .DisplayStatus = -1
                        .OutputCtrlName = "Undefined"
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .Description = "Undefined"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        ' Case Else assigns no OutputGroup, so an Undefined pipe slot keeps the
                        ' group a new OutputParameter starts with.
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                End Select

                ' These copies must come after the Select so they capture the text chosen for this
                ' index. They hold the text as set here, before the language update at the end of
                ' the routine. The English header is read back from HeaderNoUnits, not from
                ' TempString.
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                ' For arms that set no Description, such as PipeMach, PipeHSS and PipeRhoAVG, this
                ' copies whatever a new OutputParameter holds.
                .DescriptionTextENGLISH = .Description
            End With
        Next NextIndex

        'Set up the Default Grid View Parameters
        ComponentData.PipeOutputParams(PipeName).AppDefault = 1
        ' Default pipe grid view in column order, with PipeName at 1 just above. Every pipe entry
        ' not listed keeps AppDefault 0 from the loop defaults.
        ComponentData.PipeOutputParams(PipeVdot).AppDefault = 2
        ' Positions are handed out 1 to 15 without gaps, each to a distinct entry; reusing a
        ' number here would give two columns the same default position.
        ComponentData.PipeOutputParams(PipeV).AppDefault = 3
        ComponentData.PipeOutputParams(PipePstatMAX).AppDefault = 4
        ComponentData.PipeOutputParams(PipePstatMIN).AppDefault = 5
        ComponentData.PipeOutputParams(PipeEIN).AppDefault = 6
        ComponentData.PipeOutputParams(PipeEOUT).AppDefault = 7
        ComponentData.PipeOutputParams(PipePstagTOT).AppDefault = 8
        ComponentData.PipeOutputParams(PipePstatTOT).AppDefault = 9
        ComponentData.PipeOutputParams(PipePGRAV).AppDefault = 10
        ComponentData.PipeOutputParams(PipeDH).AppDefault = 11
        ComponentData.PipeOutputParams(PipePstatIN).AppDefault = 12
        ComponentData.PipeOutputParams(PipePstatOUT).AppDefault = 13
        ComponentData.PipeOutputParams(PipePstagIN).AppDefault = 14
        ComponentData.PipeOutputParams(PipePstagOUT).AppDefault = 15

        '---------------------------
        '	JUNCTION STEADY STATE OUTPUTS

        ReDim ComponentData.JctOutputParams(JctNumOutputs)
        ' The junction table follows the same pattern as the pipe table. Slot 0 of JctOutputParams
        ' stays Nothing, and every default is reset for each index before its arm runs.
        For NextIndex = 1 To JctNumOutputs

            ' As in the pipe loop, VRText, UsesUnits, UnitType and OutputGroup are not among the
            ' defaults, so each arm that needs them assigns them itself.
            ComponentData.JctOutputParams(NextIndex) = New OutputParameter

            With ComponentData.JctOutputParams(NextIndex)

                ' ID equals the slot index, so JctName at 40 sits in slot 40 with ID 40.
                .ID = NextIndex
                .ObjType = OutParamObjType.CompTypeJunction
                .DisplayStatus = 0
                .AppDefault = 0
                .CanBeSorted = True
                .InputType = False
                .TextOnlyOutput = False
                .ArchiveTransient = archivelevelEnum.archivelevelAlways

                ' Worked example: junction constants run 1 to 14, then jump to JctQnet at 27, so
                ' 15 to 26 go to Case Else. Likewise 31 to 34, between JctVthru at 30 and
                ' JctHeatTransfer at 35, and 42 to 49, between JctStatus at 41 and JctVapFrac at
                ' 50.
                Select Case NextIndex
                    ' Inlet and outlet static and stagnation pressures take positions 2 to 5 of
                    ' the default junction view.
                    Case JctPstatIN
                        .OutputCtrlName = "Pressure Static Inlet"
                        TempString = "P Static In"
                        .SetHeaderText(TempString)
                        .VRText = "P In = "
                        .Description = "Static pressure at junction inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressure
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case JctPstatOut
                        .OutputCtrlName = "Pressure Static Outlet"
                        TempString = "P Static Out"
                        .SetHeaderText(TempString)
                        .VRText = "P Out = "
                        .Description = "Static pressure at junction outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressure
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case JctPstagIN
                        .OutputCtrlName = "Pressure Stagnation Inlet"
                        TempString = "P Stag. In"
                        .SetHeaderText(TempString)
                        .VRText = "Po In = "
                        .Description = "Stagnation (total) pressure at junction inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressure
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case JctPstagOUT
                        .OutputCtrlName = "Pressure Stagnation Outlet"
                        TempString = "P Stag. Out"
                        .SetHeaderText(TempString)
                        .VRText = "Po Out = "
                        .Description = "Stagnation (total) pressure at junction outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressure
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    ' The static and stagnation totals are losses across the junction, so both use
                    ' the pressure-loss type, while the four point pressures above use
                    ' unitsPressure.
                    Case JctPstatTot
                        .OutputCtrlName = "Pressure Loss Static Total"
                        TempString = "dP Static Total"
                        .SetHeaderText(TempString)
                        .VRText = "dP = "
                        .Description = "Total static pressure loss across junction"
                        .UsesUnits = True
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline
                        .UnitType = UnitTypeEnum.unitsPressureLoss

                    ' JctPstagTotNoPVap at 6 carries the shown stagnation total;
                    ' JctPstatTotWithPVap at 14 is a separate hidden slot with no texts.
                    Case JctPstagTotNoPVap
                        .OutputCtrlName = "Pressure Loss Stagnation Total"
                        TempString = "dP Stag. Total"
                        .SetHeaderText(TempString)
                        .VRText = "dPo = "
                        .Description = "Total stagnation pressure loss across junction"
                        .UsesUnits = True
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline
                        .UnitType = UnitTypeEnum.unitsPressureLoss

                    Case JctHGLIn
                        .OutputCtrlName = "Gradeline Hydraulic Inlet (HGL)"
                        TempString = "HGL Inlet"
                        .SetHeaderText(TempString)
                        .VRText = "HGL_in = "
                        .Description = "Hydraulic gradeline (HGL) at junction inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case JctHGLOut
                        .OutputCtrlName = "Gradeline Hydraulic Outlet (HGL)"
                        TempString = "HGL Outlet"
                        .SetHeaderText(TempString)
                        .VRText = "HGL_out = "
                        .Description = "Hydraulic gradeline (HGL) at junction outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case JctEGLIN
                        .OutputCtrlName = "Gradeline Energy Inlet (EGL)"
                        TempString = "EGL Inlet"
                        .SetHeaderText(TempString)
                        .VRText = "EGL_in = "
                        .Description = "Energy gradeline (EGL) at junction inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case JctEGLOut
                        .OutputCtrlName = "Gradeline Energy Outlet (EGL)"
                        TempString = "EGL Outlet"
                        .SetHeaderText(TempString)
                        .VRText = "EGL_out = "
                        .Description = "Energy gradeline (EGL) at junction outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    ' The junction dH is described as friction head loss and uses unitsHead, the
                    ' same as the gradelines around it.
                    Case JctDH
                        .OutputCtrlName = "Head Loss Across Junction"
                        TempString = "dH"
                        .SetHeaderText(TempString)
                        .VRText = "dH = "
                        .Description = "Head loss across junction due to friction"
                        .UsesUnits = True
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline
                        .UnitType = UnitTypeEnum.unitsHead

                    ' JctPvap, JctPvapMIN and JctPstatTotWithPVap are hidden only and get no text.
                    Case JctPvap
                        .DisplayStatus = -1

                    Case JctPvapMIN
                        .DisplayStatus = -1

                    Case JctPstatTotWithPVap
                        .DisplayStatus = -1

                    ' Despite the Q in its name, JctQnet is a mass flow (unitsMassFlow) and
                    ' JctVnet the volumetric one. JctQthru and JctVthru below follow the same
                    ' split.
                    Case JctQnet
                        .OutputCtrlName = "Mass Flow Rate Net At Junction"
                        TempString = "Mass Flow Rate Jct Net"
                        .SetHeaderText(TempString)
                        .VRText = "m'net = "
                        .Description = "Net mass flow rate into the junction"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlow
                        .OutputGroup = OutputGroupEnum.VolumeEnergy

                    Case JctVnet
                        .OutputCtrlName = "Vol. Flow Rate Net At Junction"
                        TempString = "Vol. Flow Rate Jct Net"
                        .SetHeaderText(TempString)
                        .VRText = "Qnet = "
                        .Description = "Net volumetric flow rate into the junction"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        .OutputGroup = OutputGroupEnum.VolumeEnergy

                    Case JctQthru
                        .OutputCtrlName = "Mass Flow Rate Through Junction"
                        TempString = "Mass Flow Rate Thru Jct"
                        .SetHeaderText(TempString)
                        .VRText = "m'thru = "
                        .Description = "Mass flow rate through the junction"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlow
                        .OutputGroup = OutputGroupEnum.VolumeEnergy

                    Case JctVthru
                        .OutputCtrlName = "Vol. Flow Rate Through Junction"
                        TempString = "Vol. Flow Rate Thru Jct"
                        .SetHeaderText(TempString)
                        .VRText = "Qthru = "
                        .Description = "Volumetric flow rate through the junction"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        .OutputGroup = OutputGroupEnum.VolumeEnergy

                    ' The junction heat rate is hidden and archived only at the heat-transfer
                    ' level, matching the pipe heat rate and flux.
                    Case JctHeatTransfer
                        .DisplayStatus = -1
                        .OutputCtrlName = "Heat Rate Net Into System"
                        TempString = "Heat Rate Net Into System"
                        .SetHeaderText(TempString)
                        .VRText = "Heat in net = "
                        .Description = "Net heat that enters the system at the junction"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHeatRate
                        .OutputGroup = OutputGroupEnum.HeatTransfer
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer

                    ' JctEIN is an input but keeps every-level archiving; only the pipe elevations
                    ' are set to StaticArea.
                    Case JctEIN
                        .OutputCtrlName = "Elevation Inlet"
                        TempString = "Elevation Inlet"
                        .SetHeaderText(TempString)
                        .VRText = "El_in = "
                        .Description = "Elevation at junction inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .InputType = True
                        .OutputGroup = OutputGroupEnum.LossCoeff

                    ' Junction type is a text-only input that cannot be sorted and is never
                    ' archived, matching the pipe text columns.
                    Case JctJType
                        .OutputCtrlName = "Type of Junction"
                        TempString = "Junction Type"
                        .SetHeaderText(TempString)
                        .VRText = ""
                        .Description = "Type of junction"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.LossCoeff
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' JctK is numeric and not marked as input, yet unsortable; it is position 8 of
                    ' the default junction view. Setting TextOnlyOutput to False only restates the
                    ' loop default.
                    Case JctK
                        .OutputCtrlName = "Loss Factor (K)"
                        TempString = "Loss Factor (K)"
                        .SetHeaderText(TempString)
                        .VRText = "K = "
                        .Description = "Loss factor (K) at junction referenced to upstream pipe area. Area is after reductions due to scaling or internal insulation are applied."
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .TextOnlyOutput = False
                        .OutputGroup = OutputGroupEnum.LossCoeff

                    ' The connected pipes use "Pipes = " as result-window text, while the
                    ' pipe-side list of junctions uses "Jct = ".
                    Case JctPIPE_NUMS_CONNECTED
                        .OutputCtrlName = "Pipes Connected"
                        TempString = "Pipes"
                        .SetHeaderText(TempString)
                        .VRText = "Pipes = "
                        .Description = "ID Numbers of pipes connected to junction"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.LossCoeff
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' JctName is the only text-only junction input left sortable, and it is
                    ' position 1 of the default junction view.
                    Case JctName
                        .OutputCtrlName = "Name of Junction"
                        TempString = "Name"
                        .SetHeaderText(TempString)
                        .VRText = ""
                        .Description = "User assigned name for junction"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = True
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.LossCoeff
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' Unlike the pipe status, the junction status has an empty result-window text
                    ' and sets no archive level, so it keeps every-level archiving.
                    Case JctStatus
                        .OutputCtrlName = "Status of Junction"
                        TempString = "Status"
                        .SetHeaderText(TempString)
                        .VRText = ""
                        .Description = "Indicator of junction status with respect to open, closure or special state by user"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.LossCoeff

                    ' JctElevOut is 51 while JctVapFrac is 50; matching is by value, so listing
                    ' JctVapFrac after later constants has no effect.
                    Case JctElevOut
                        .OutputCtrlName = "Elevation Outlet"
                        TempString = "Elevation Outlet"
                        .SetHeaderText(TempString)
                        .VRText = "El_out = "
                        .Description = "Elevation at junction outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .InputType = True
                        .OutputGroup = OutputGroupEnum.LossCoeff

                    Case JctPstatFric
                        .OutputCtrlName = "Pressure Loss Friction"
                        TempString = "dP Static Friction"
                        .SetHeaderText(TempString)
                        .VRText = "dPfct = "
                        .Description = "Pressure drop through junction due to friction"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressureLoss
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case JctPstatGRAV
                        .OutputCtrlName = "Pressure Loss Gravity"
                        TempString = "dP Gravity"
                        .SetHeaderText(TempString)
                        .VRText = "dPgrv = "
                        .Description = "Pressure drop through junction due to gravity (jct elevation changes)"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressureLoss
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline

                    Case JctVapFrac
                        .DisplayStatus = -1

                    ' The junction design factor is always hidden, unlike the pipe design factors,
                    ' which are shown.
                    Case JctDsgnFac
                        .DisplayStatus = -1
                        .OutputCtrlName = "Design Factor"
                        TempString = "Design Factor"
                        .SetHeaderText(TempString)
                        .VRText = "Dsgn Fct = "
                        .Description = "Design Factor for the junction friction loss"
                        .UsesUnits = False
                        .UnitType = -1
                        .InputType = True
                        .OutputGroup = OutputGroupEnum.Other
                        .ArchiveTransient = archivelevelEnum.archivelevelStaticArea

                    ' The net accumulated mass and the three entries below are the junction values
                    ' archived at the XTS level.
                    Case JctMNetAcc
                        .OutputCtrlName = "Mass Flow Net At Junction Accumulated"
                        TempString = "Mass Flow Jct Net Acc."
                        .SetHeaderText(TempString)
                        .VRText = "m'in Acc = "
                        .Description = "Net cumulative mass flow that enters the junction up to current time"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlUnitsAccumulate
                        .OutputGroup = OutputGroupEnum.VolumeEnergy
                        ' Hidden when XTSEnabled is False at setup, but still tagged with the XTS
                        ' archive level below.
                        If XTSEnabled = False Then
                            .DisplayStatus = -1
                        End If
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS

                    ' The volumetric accumulations use unitsVolume, the mass ones the accumulate
                    ' mass type.
                    Case JctQNetAcc
                        .OutputCtrlName = "Vol. Flow Net At Junction Accumulated"
                        TempString = "Vol. Flow Into System Acc."
                        .SetHeaderText(TempString)
                        .VRText = "Qin Acc = "
                        .Description = "Cumulative volumetric flow that enters the system at the junction up to current time"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolume
                        .OutputGroup = OutputGroupEnum.VolumeEnergy
                        If XTSEnabled = False Then
                            .DisplayStatus = -1
                        End If
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS

                    Case JctMThruAcc
                        .OutputCtrlName = "Mass Flow Thru Junction Accumulated"
                        TempString = "Mass Flow Thru Junction Acc."
                        .SetHeaderText(TempString)
                        .VRText = "Mthru Acc = "
                        .Description = "Cumulative mass in the system flowing through the junction up to current time"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlUnitsAccumulate
                        .OutputGroup = OutputGroupEnum.VolumeEnergy
                        If XTSEnabled = False Then
                            .DisplayStatus = -1
                        End If
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS

                    Case JctQThruAcc
                        .OutputCtrlName = "Vol. Flow Thru Junction Accumulated"
                        TempString = "Vol. Flow Thru Junction Acc."
                        .SetHeaderText(TempString)
                        .VRText = "Qthru Acc = "
                        .Description = "Cumulative volumetric flow in the system flowing through the junction up to current time"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolume
                        .OutputGroup = OutputGroupEnum.VolumeEnergy
                        If XTSEnabled = False Then
                            .DisplayStatus = -1
                        End If
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS

                    Case JctSMSTAT
                        .DisplayStatus = -1
                        .OutputCtrlName = ""
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .Description = "The numerical value of the model status"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.Other

                    Case JctSLVSTAT
                        .DisplayStatus = -1
                        .OutputCtrlName = ""
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .Description = "The numerical value of the solution status"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.Other

                    Case JctSCSPCL
                        .DisplayStatus = -1
                        .OutputCtrlName = ""
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .Description = "The numerical value of the special condition"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.Other

                    ' Junction state and sub type share the hidden status shape of the three
                    ' entries above.
                    Case JctSSTAT
                        .DisplayStatus = -1
                        .OutputCtrlName = ""
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .Description = "The numerical value of the junction state (only for pumps and valves)"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.Other

                    Case JctSTYPE
                        .DisplayStatus = -1
                        .OutputCtrlName = ""
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .Description = "The numerical value of the sub type of the junction (like PRV for control valves) this is junction type specific"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroupEnum.Other
                        ' The junction sub type is archived at the StaticArea level, while the
                        ' other hidden status values keep the every-level default.
                        .ArchiveTransient = archivelevelEnum.archivelevelStaticArea

                    ' The ambient pressures use the absolute-pressure unit type and are hidden
                    ' below heat transfer complexity, the same as for pipes.
                    Case JctPAMBin
                        .OutputCtrlName = "Pressure Ambient Inlet"
                        TempString = "P Ambient In"
                        .SetHeaderText(TempString)
                        .VRText = "P Amb In = "
                        .Description = "The ambient pressure at the inlet of the junction"
                        .UsesUnits = True
                        .CanBeSorted = True
                        .UnitType = UnitTypeEnum.unitsPressureAbs
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    Case JctPAMBout
                        .OutputCtrlName = "Pressure Ambient Outlet"
                        TempString = "P Ambient Out"
                        .SetHeaderText(TempString)
                        .VRText = "P Amb Out = "
                        .Description = "The ambient pressure at the outlet of the junction"
                        .UsesUnits = True
                        .CanBeSorted = True
                        .UnitType = UnitTypeEnum.unitsPressureAbs
                        .OutputGroup = OutputGroupEnum.Flow_Gradeline
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    ' The equivalent length of K uses unitsHead, the same type as elevations and
                    ' gradelines.
                    Case JctLEQ_K
                        .OutputCtrlName = "Equivalent Length"
                        TempString = "Equivalent Length"
                        .SetHeaderText(TempString)
                        .VRText = "Eq Ln = "
                        .Description = "Equivalent length of junction K factor"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .OutputGroup = OutputGroupEnum.Other

                    ' The correction strength and state mirror the pipe pair: a numeric ratio here
                    ' and a text-only state below.
                    Case JctLamNewtCorrectionStrength
                        .OutputCtrlName = "Laminar and Non-Newtonian Correction Strength"
                        TempString = "Lam/NonNewt Crr Strength"
                        .SetHeaderText(TempString)
                        .VRText = "Lam Crr Strength = "
                        .Description = "The theoretical corrected loss factor divided by the uncorrected loss factor"
                        .UsesUnits = False
                        .UnitType = -1
                        .OutputGroup = OutputGroupEnum.Other

                    Case JctLamNewtCorrectionState
                        .OutputCtrlName = "Laminar and Non-Newtonian Correction State"
                        TempString = "Lam/NonNewt Crr Applied?"
                        .SetHeaderText(TempString)
                        .VRText = "Lam Crr Applied = "
                        .Description = "Whether or not the Laminar/Non-Newtonian correction was applied to this junction"
                        .UsesUnits = False
                        .UnitType = -1
                        .OutputGroup = OutputGroupEnum.Other
                        .TextOnlyOutput = True

                    ' JctSoundPowerLevel at 69 fills the last slot, since JctNumOutputs is also
                    ' 69; it starts hidden at every level.
                    Case JctSoundPowerLevel
                        .DisplayStatus = -1
                        .OutputCtrlName = "Sound Power Level"
                        TempString = "Sound Power Level"
                        .SetHeaderText(TempString)
                        .VRText = "SPL = "
                        .Description = "Sound Power Level as calculated by Energy Institute 'Guidelines for the avoidance of vibration induced fatigue failure in process pipework, second edition; T2.7'."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsSoundPowerLevel
                        .OutputGroup = OutputGroupEnum.Other

                    ' Unmatched junction indices are hidden, labelled Undefined and never
                    ' archived. Unlike the pipe Case Else, no description is assigned here.
                    Case Else
                        .DisplayStatus = -1
                        .OutputCtrlName = "Undefined"
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        ' Unmatched junction slots get no OutputGroup either, so they keep the
                        ' constructor's value.
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                End Select

                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next NextIndex

        'Set up the Default Grid View Parameters
        ComponentData.JctOutputParams(JctName).AppDefault = 1
        ' Default junction grid view in column order, with JctName at 1 just above. JctVthru
        ' (volumetric) comes before JctQthru (mass).
        ComponentData.JctOutputParams(JctPstatIN).AppDefault = 2
        ComponentData.JctOutputParams(JctPstatOut).AppDefault = 3
        ComponentData.JctOutputParams(JctPstagIN).AppDefault = 4
        ComponentData.JctOutputParams(JctPstagOUT).AppDefault = 5
        ' Junction default positions run 1 to 8; every other junction entry keeps AppDefault 0.
        ComponentData.JctOutputParams(JctVthru).AppDefault = 6
        ComponentData.JctOutputParams(JctQthru).AppDefault = 7
        ComponentData.JctOutputParams(JctK).AppDefault = 8

        '---------------------------
        '	PIPE TRANSIENT STATE OUTPUTS

        '----------
        ReDim ComponentData.PipeTransOutputParams(PipeTransNumOutputs)

        'Set up the asic properites for the object
        For NextIndex = 1 To PipeTransNumOutputs
            ' The pipe transient table sets no ObjType and no ArchiveTransient. Entries keep what
            ' a new OutputParameter starts with, except where an arm sets them.
            ComponentData.PipeTransOutputParams(NextIndex) = New OutputParameter
            ' Unlike the steady pipe loop, the defaults here set UsesUnits to True, and several
            ' arms set it again; UnitType is left for each arm.
            With ComponentData.PipeTransOutputParams(NextIndex)
                ' ID equals the slot index, so entry 53 has ID 53 even though its arm is written
                ' between 14 and 17.
                .ID = NextIndex
                .DisplayStatus = 0
                .AppDefault = 0
                ' Only entry 1, stagnation pressure, is made sortable in this table.
                .CanBeSorted = False
                .InputType = False
                .TextOnlyOutput = False 'NOTE: this is valid for PipeTrans
                .UsesUnits = True
                ' The N/A result-window text and the empty description stay on entries whose arm
                ' sets neither, such as the integrated and liquid entries 17 to 26.
                .VRText = "N/A"
                .Description = ""
                ' This repeats the 0 assigned a few lines above, so the default ends the same
                ' either way.
                .AppDefault = 0
                ' SpecialOptions starts at 0; arms that set 0 again only restate it, and the
                ' others choose a named flag or a raw number.
                .SpecialOptions = 0

                ' Worked example: PipeTransNumOutputs is 53, so NextIndex runs 1 to 53; 1 to 33
                ' and 53 have arms, and 34 to 52 fall through to Case Else.
                Select Case NextIndex
                    Case 1
                        .OutputCtrlName = "Pressure Stagnation"
                        TempString = "Stag. Pressure"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressure
                        ' This is position 1 of the default transient grid. Entries 8, 14 and 28
                        ' take positions 2, 3 and 4, and the rest keep 0.
                        .AppDefault = 1
                        .Description = "Transient stagnation (total) pressure at specified pipe station"
                        .VRText = "Po = "
                        .CanBeSorted = True
                        .SpecialOptions = 0
                    ' Static pressure and the entries after it are not sortable, keeping the table
                    ' default.
                    Case 2
                        .OutputCtrlName = "Pressure Static"
                        TempString = "Static Pressure"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressure
                        .Description = "Transient static pressure at specified pipe station"
                        .VRText = "P = "
                        .SpecialOptions = 0
                    ' EGL and HGL use unitsHead, the same as the steady gradelines.
                    Case 3
                        .OutputCtrlName = "Energy Gradeline (EGL)"
                        TempString = "EGL"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .Description = "Transient Energy Gradeline (EGL) at specified pipe station"
                        .VRText = "EGL = "
                        .SpecialOptions = 0
                    Case 4
                        .OutputCtrlName = "Hydraulic Gradeline (HGL)"
                        TempString = "HGL"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .Description = "Transient Hydraulic Gradeline (HGL) at specified pipe station"
                        .VRText = "HGL = "
                        .SpecialOptions = 0
                    ' Entries 5 to 13 are three triplets, mass flow, volumetric flow and velocity,
                    ' each as plain, upstream and downstream; 31 to 33 add the same triplet for
                    ' Reynolds number.
                    Case 5
                        .OutputCtrlName = "Mass Flowrate"
                        TempString = "Mass Flowrate"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlow
                        .Description = "Transient mass flowrate at specified pipe station (is average flowrate if cavitation exists)"
                        .VRText = "M = "
                        .SpecialOptions = 0
                    Case 6
                        .OutputCtrlName = "Mass Flowrate Upstream"
                        TempString = "Mass Flowrate Up"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlow
                        .Description = "Transient mass flowrate at upstream of specified pipe station (is same as downstream if no cavitation)"
                        .VRText = "MU = "
                        ' The upstream and downstream variants carry paramoAvgHasDown. The plain
                        ' entries for mass, volume, velocity and Reynolds number carry 0.
                        .SpecialOptions = OutputParameterSpecialConditionsEnum.paramoAvgHasDown
                    Case 7
                        .OutputCtrlName = "Mass Flowrate Downstream"
                        TempString = "Mass Flowrate Down"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlow
                        .Description = "Transient mass flowrate at downstream of specified pipe station (is same as upstream if no cavitation)"
                        .VRText = "MD = "
                        .SpecialOptions = OutputParameterSpecialConditionsEnum.paramoAvgHasDown
                    Case 8
                        .OutputCtrlName = "Volumetric Flowrate"
                        TempString = "Volumetric Flowrate"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        .AppDefault = 2
                        .Description = "Transient volumetric flowrate at specified pipe station (is average flowrate if cavitation exists)"
                        .VRText = "Q = "
                        .SpecialOptions = 0
                    Case 9
                        .OutputCtrlName = "Volumetric Flowrate Upstream"
                        TempString = "Volumetric Flowrate Up"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        .Description = "Transient volumetric flowrate at upstream of specified pipe station (is same as downstream if no cavitation)"
                        .VRText = "QU = "
                        .SpecialOptions = OutputParameterSpecialConditionsEnum.paramoAvgHasDown
                    Case 10
                        .OutputCtrlName = "Volumetric Flowrate Downstream"
                        TempString = "Volumetric Flowrate Down"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        .Description = "Transient volumetric flowrate at downstream of specified pipe station (is same as upstream if no cavitation)"
                        .VRText = "QD = "
                        .SpecialOptions = OutputParameterSpecialConditionsEnum.paramoAvgHasDown
                    Case 11
                        .OutputCtrlName = "Velocity"
                        TempString = "Velocity"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVelocity
                        .Description = "Transient velocity at specified pipe station (is average flowrate if cavitation exists)"
                        .VRText = "V = "
                        .SpecialOptions = 0
                    Case 12
                        .OutputCtrlName = "Velocity Upstream"
                        TempString = "Velocity Up"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVelocity
                        .Description = "Transient velocity at upstream of specified pipe station (is same as downstream if no cavitation)"
                        .VRText = "VU = "
                        .SpecialOptions = OutputParameterSpecialConditionsEnum.paramoAvgHasDown
                    Case 13
                        .OutputCtrlName = "Velocity Downstream"
                        TempString = "Velocity Down"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVelocity
                        .Description = "Transient velocity at downstream of specified pipe station (is same as upstream if no cavitation)"
                        .VRText = "VD = "
                        .SpecialOptions = OutputParameterSpecialConditionsEnum.paramoAvgHasDown
                    Case 14
                        .OutputCtrlName = "Vapor Volume"
                        TempString = "Vapor Volume"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolume
                        .AppDefault = 3
                        .Description = "Transient vapor volume at specified pipe station (is zero if no cavitation)"
                        .VRText = "VV = "
                        ' Vapor volume and its percent form at 53 carry paramoIntegChk, while the
                        ' integrated flows 17 to 22 carry the NoChk variants.
                        .SpecialOptions = OutputParameterSpecialConditionsEnum.paramoIntegChk
                    ' Entry 53 is listed between 14 and 17 but is matched by value. It exists only
                    ' when PipeTransNumOutputs reaches 53, and it shares nothing with entry 53 of
                    ' the junction transient graph table.
                    Case 53
                        .OutputCtrlName = "Vapor Volume Percent"
                        TempString = "Vapor Volume Percent"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsFraction
                        .Description = "Transient vapor volume as a percent of the computing section volume at specified pipe station (is zero if no cavitation). Note: The first and last stations will be 1/2 the volume."
                        .VRText = "VVPct = "
                        .SpecialOptions = OutputParameterSpecialConditionsEnum.paramoIntegChk
                    ' Integrated mass uses unitsMass and integrated volume uses unitsVolume here,
                    ' not the accumulate unit types the junction graph table uses for its
                    ' integrated values.
                    Case 17
                        .OutputCtrlName = "Mass Flowrate Integrated"
                        TempString = "Mass Int."
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMass
                        ' The plain integrated values, 17 and 20, carry paramoIntegNoChk; their
                        ' upstream and downstream forms, 18, 19, 21 and 22, carry
                        ' paramoIntegContNoChk.
                        .SpecialOptions = OutputParameterSpecialConditionsEnum.paramoIntegNoChk
                        ' The integrated entries 17 to 22 use DisplayStatusSort. They keep the
                        ' default N/A result-window text and the empty description.
                        .DisplayStatus = DisplayStatusSort
                    Case 18
                        .OutputCtrlName = "Mass Flowrate Upstream Integrated"
                        TempString = "Mass Int. Up"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMass
                        .SpecialOptions = OutputParameterSpecialConditionsEnum.paramoIntegContNoChk
                        .DisplayStatus = DisplayStatusSort
                    Case 19
                        .OutputCtrlName = "Mass Flowrate Downstream Integrated"
                        TempString = "Mass Int. Down"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMass
                        .SpecialOptions = OutputParameterSpecialConditionsEnum.paramoIntegContNoChk
                        .DisplayStatus = DisplayStatusSort
                    Case 20
                        .OutputCtrlName = "Volume Flowrate Integrated"
                        TempString = "Volume Int."
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolume
                        .SpecialOptions = OutputParameterSpecialConditionsEnum.paramoIntegNoChk
                        .DisplayStatus = DisplayStatusSort
                    Case 21
                        .OutputCtrlName = "Volume Flowrate Upstream Integrated"
                        TempString = "Volume Int. Up"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolume
                        .SpecialOptions = OutputParameterSpecialConditionsEnum.paramoIntegContNoChk
                        .DisplayStatus = DisplayStatusSort
                    Case 22
                        .OutputCtrlName = "Volume Flowrate Downstream Integrated"
                        TempString = "Volume Int. Down"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolume
                        .SpecialOptions = OutputParameterSpecialConditionsEnum.paramoIntegContNoChk
                        .DisplayStatus = DisplayStatusSort

                    ' Elevation and length up to station describe the station's geometry and use
                    ' unitsHead for both.
                    Case 15
                        .OutputCtrlName = "Elevation"
                        TempString = "Elevation"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .Description = "Elevation of pipe station."
                        .VRText = "EL = "
                        .SpecialOptions = 0
                    Case 16
                        .OutputCtrlName = "Length Up To Station"
                        TempString = "Length Station"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .Description = "Length of pipe from inlet to specified station."
                        .VRText = "LS = "
                        ' SpecialOptions holds the raw value 6 here, and 5 for the liquid entries
                        ' 23 to 26, instead of named enum members.
                        .SpecialOptions = 6
                    Case 23
                        .OutputCtrlName = "Liquid Distance Along Partially Full Pipe"
                        TempString = "Liq. Height"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .SpecialOptions = 5
                        .DisplayStatus = DisplayStatusSort
                    Case 24
                        .OutputCtrlName = "Liquid Elevation in Partially Full Pipe"
                        TempString = "Liq. Elevation"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .SpecialOptions = 5
                        .DisplayStatus = DisplayStatusSort
                    Case 25
                        .OutputCtrlName = "Liquid Percent in Partially Full Pipe"
                        TempString = "Liq. Pct."
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsFraction
                        .SpecialOptions = 5
                        .DisplayStatus = DisplayStatusSort
                    ' Liquid height, elevation and percent use units; the station number in entry
                    ' 26 is unitless.
                    Case 26
                        .OutputCtrlName = "Liquid Station in Partially Full Pipe"
                        TempString = "Liq. Station"
                        .SetHeaderText(TempString)
                        .UsesUnits = False
                        .UnitType = -1
                        .SpecialOptions = 5
                        .DisplayStatus = DisplayStatusSort

                    ' The pipe name is a text-only input and keeps the table's unsortable default.
                    Case 27
                        .OutputCtrlName = "Name of Pipe"
                        TempString = "Name"
                        .SetHeaderText(TempString)
                        .Description = "User assigned name for pipe"
                        .UsesUnits = False
                        .UnitType = -1
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                        ' The pipe name is kept out of transient archives twice: through
                        ' ArchiveTransient Never and through the paramoNeverArchive special
                        ' option.
                        .SpecialOptions = OutputParameterSpecialConditionsEnum.paramoNeverArchive

                    Case 28
                        .OutputCtrlName = "Velocity Ratio (Vm/Vsm)"
                        TempString = "Vm/Vsm"
                        .SetHeaderText(TempString)
                        .UsesUnits = False
                        .UnitType = -1
                        .AppDefault = 4
                        .Description = "Ratio of mean velocity to maximum settling velocity"
                        .VRText = "Vm/Vsm = "
                        ' Vm/Vsm, Im and the slurry friction factor are flagged paramoSlurryOnly.
                        ' Vm/Vsm is also position 4 of the default transient grid.
                        .SpecialOptions = OutputParameterSpecialConditionsEnum.paramoSlurryOnly
                    Case 29
                        .OutputCtrlName = "Im"
                        TempString = "Im"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .Description = "Head loss of slurry mixture per length of pipe. Based on clear water"
                        .UnitType = UnitTypeEnum.unitsHeadLossPerLength
                        .VRText = "Im = "
                        .SpecialOptions = OutputParameterSpecialConditionsEnum.paramoSlurryOnly
                    ' The slurry friction factor at 30 sets no result-window text, so it keeps
                    ' N/A, unlike Vm/Vsm and Im.
                    Case 30
                        .OutputCtrlName = "Friction Factor Slurry"
                        TempString = "Friction Factor Slurry"
                        .SetHeaderText(TempString)
                        .Description = "Effective friction factor of slurry"
                        .UsesUnits = False
                        .UnitType = -1
                        .SpecialOptions = OutputParameterSpecialConditionsEnum.paramoSlurryOnly

                    ' Reynolds number is unitless; the plain value carries SpecialOptions 0.
                    Case 31
                        .OutputCtrlName = "Reynolds Number"
                        TempString = "Reynolds Number"
                        .SetHeaderText(TempString)
                        .UsesUnits = False
                        .UnitType = -1
                        .Description = "Transient Reynolds number at specified pipe station (is average flowrate if cavitation exists)"
                        .VRText = "Re = "
                        .SpecialOptions = 0
                    Case 32
                        .OutputCtrlName = "Reynolds Number Upstream"
                        TempString = "Reynolds Number Up"
                        .SetHeaderText(TempString)
                        .UsesUnits = False
                        .UnitType = -1
                        .Description = "Transient Reynolds number at upstream of specified pipe station (is same as downstream if no cavitation)"
                        .VRText = "ReU = "
                        .SpecialOptions = OutputParameterSpecialConditionsEnum.paramoAvgHasDown
                    Case 33
                        .OutputCtrlName = "Reynolds Number Downstream"
                        TempString = "Reynolds Number Down"
                        .SetHeaderText(TempString)
                        .UsesUnits = False
                        .UnitType = -1
                        .Description = "Transient Reynolds number at downstream of specified pipe station (is same as upstream if no cavitation)"
                        .VRText = "ReD = "
                        .SpecialOptions = OutputParameterSpecialConditionsEnum.paramoAvgHasDown

                    Case Else
                        ' Unlike the other tables, unmatched transient slots get DisplayStatusSort
                        ' instead of -1. They are flagged paramoNeverArchive.
                        .DisplayStatus = DisplayStatusSort ' -1 '-- This outputparameter is not normally available. User can only bring up for this parameter.
                        .OutputCtrlName = "Undefined"
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        ' No ArchiveTransient is assigned, so unmatched slots keep the
                        ' constructor's value; paramoNeverArchive is the archive flag they carry.
                        .TextOnlyOutput = True
                        .SpecialOptions = OutputParameterSpecialConditionsEnum.paramoNeverArchive
                End Select

                ' These ENGLISH copies are made for every transient entry, matched or not.
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next NextIndex

        '----------------------------
        'PUMP NON-XTS ACG & CONTIN

        ReDim ComponentData.PumpSumOutputParams(PumpSumNumOutputs)
        ' ObjTypeName is built into several pump descriptions below, so changing it changes their
        ' text.
        ObjTypeName = "pump"

        'Set up the asic properites for the object
LoopTop3:
        ' Worked example: PumpSumNumOutputs is 55; pump constants cover 1 to 30 and 47 to 55, so
        ' 31 to 46 go to Case Else.
        For NextIndex = 1 To PumpSumNumOutputs
            ComponentData.PumpSumOutputParams(NextIndex) = New OutputParameter
            ' The pump loop never sets OutputGroup. UsesUnits defaults to True here, so each
            ' unitless arm resets UsesUnits and UnitType together.
            With ComponentData.PumpSumOutputParams(NextIndex)
                ' ID equals the slot index, so PumpSumHAC sits in slot 47 with ID 47.
                .ID = NextIndex
                .ObjType = OutParamObjType.CompTypePump
                .DisplayStatus = 0
                .AppDefault = 0
                .CanBeSorted = True
                .InputType = False
                .TextOnlyOutput = False
                .UsesUnits = True
                ' VRText starts empty, so PumpSumKPump, which sets none, ends with an empty
                ' result-window text.
                .VRText = ""
                ' Pump entries archive at every level unless their arm lowers it to XTS or Never;
                ' no pump arm uses StaticArea or HeatTransfer.
                .ArchiveTransient = archivelevelEnum.archivelevelAlways

                Select Case NextIndex
                    ' Volumetric and mass flow take positions 2 and 3 of the default pump view.
                    Case PumpSumVR
                        .OutputCtrlName = "Volumetric Flow Rate"
                        TempString = "Vol. Flow"
                        .SetHeaderText(TempString)
                        .VRText = "Q = "
                        ' Worked example: with ObjTypeName "pump" this yields "Volumetric flow
                        ' rate through pump", and the mass flow arm below builds "Mass flow rate
                        ' through pump" the same way.
                        .Description = "Volumetric flow rate through " & ObjTypeName
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                    Case PumpSumMR
                        .OutputCtrlName = "Mass Flow Rate"
                        TempString = "Mass Flow"
                        .SetHeaderText(TempString)
                        .VRText = "m' = "
                        .Description = "Mass flow rate through " & ObjTypeName
                        .UnitType = UnitTypeEnum.unitsMassFlow
                    ' The rise is a difference, so it uses the pressure-loss unit type like other
                    ' differences.
                    Case PumpSumDP
                        .OutputCtrlName = "Pressure Rise Stagnation"
                        TempString = "dP"
                        .SetHeaderText(TempString)
                        .VRText = "dP = "
                        .Description = "Stagnation pressure rise generated by the pump"
                        .UnitType = UnitTypeEnum.unitsPressureLoss
                    Case PumpSumH
                        .OutputCtrlName = "Head Rise"
                        TempString = "dH"
                        .SetHeaderText(TempString)
                        .VRText = "dH Pump = "
                        .Description = "Head rise generated by the pump"
                        .UnitType = UnitTypeEnum.unitsHead
                    Case PumpSumEFFOverall
                        .OutputCtrlName = "Efficiency Overall"
                        TempString = "Overall Efficiency"
                        .SetHeaderText(TempString)
                        .VRText = "Eff. Overall = "
                        ' With ObjTypeName "pump" this reads "Overall pump efficiency, including
                        ' any motor and VFD efficiencies".
                        .Description = "Overall " & ObjTypeName & " efficiency, including any motor and VFD efficiencies"
                        .UnitType = UnitTypeEnum.unitsFraction
                    Case PumpSumSpeed
                        .OutputCtrlName = "Speed"
                        TempString = "Speed"
                        .SetHeaderText(TempString)
                        .VRText = "Speed = "
                        ' The first character of ObjTypeName goes through
                        ' CommonStrings.ToUpperAFT, and the rest of the text comes from
                        ' CommonStrings.RightX.
                        .Description = CommonStrings.ToUpperAFT(ObjTypeName.Substring(0, 1)) & CommonStrings.RightX(ObjTypeName, 1) & " speed"
                        ' Speed uses the fraction unit type, like efficiency and percent of BEP;
                        ' revolutions per minute are the unitless PumpSumRPM entry further down.
                        .UnitType = UnitTypeEnum.unitsFraction

                    Case PumpSumPOverall
                        .OutputCtrlName = "Power Overall"
                        TempString = "Overall Power"
                        .SetHeaderText(TempString)
                        .VRText = "Pow. Overall = "
                        .Description = "Overall power, including any motor and VFD power requirements. This is power generated for Pump as Turbine."
                        .UnitType = UnitTypeEnum.unitsPower

                    ' BEP uses the volumetric flow unit type, so the best efficiency point is
                    ' shown as a flow rate.
                    Case PumpSumBEP
                        .OutputCtrlName = "Best Efficiency Point (BEP)"
                        TempString = "BEP"
                        .SetHeaderText(TempString)
                        .VRText = "BEP = "
                        .Description = "Pump best efficiency point"
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow

                    Case PumpSumPercentBEP
                        .OutputCtrlName = "Percent of BEP"
                        TempString = "% of BEP"
                        .SetHeaderText(TempString)
                        .VRText = "%BEP = "
                        .Description = "Percent of the best efficiency point"
                        .UnitType = UnitTypeEnum.unitsFraction

                    ' NPSHA and NPSHR close the default pump view at positions 11 and 12.
                    Case PumpSumNPSHA
                        .OutputCtrlName = "NPSHA"
                        TempString = "NPSHA"
                        .SetHeaderText(TempString)
                        .VRText = "NPSHA = "
                        .Description = "Net positive suction head available"
                        .UnitType = UnitTypeEnum.unitsHead

                    Case PumpSumNPSHR
                        .OutputCtrlName = "NPSHR"
                        TempString = "NPSHR"
                        .SetHeaderText(TempString)
                        .VRText = "NPSHR = "
                        .Description = "Net positive suction head required"
                        .UnitType = UnitTypeEnum.unitsHead

                    Case PumpSumCH
                        .OutputCtrlName = "CH"
                        TempString = "CH"
                        .SetHeaderText(TempString)
                        .VRText = "CH = "
                        .Description = "Viscosity correction/pump de-rating factor on head"
                        .UsesUnits = False
                        .UnitType = -1
                        ' CH, CQ, CE and the other pump detail columns below are hidden when
                        ' ComplexityLevel is under COMPLEXITY_HEATTRANSFER at setup.
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    Case PumpSumCQ
                        .OutputCtrlName = "CQ"
                        TempString = "CQ"
                        .SetHeaderText(TempString)
                        .VRText = "CQ = "
                        .Description = "Viscosity correction on flow rate"
                        .UsesUnits = False
                        .UnitType = -1
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    Case PumpSumCE
                        .OutputCtrlName = "CE"
                        TempString = "CE"
                        .SetHeaderText(TempString)
                        .VRText = "CE = "
                        .Description = "Viscosity correction/pump de-rating factor on efficiency"
                        .UsesUnits = False
                        .UnitType = -1
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    ' The name is the only sortable text-only input in the pump table and is
                    ' position 1 of its default view.
                    Case PumpSumNAME
                        .OutputCtrlName = "Junction Name"
                        TempString = "Name"
                        .SetHeaderText(TempString)
                        .VRText = ""
                        .Description = "User assigned name for junction"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = True
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' PumpSumKPump is hidden only and gets no text.
                    Case PumpSumKPump
                        .DisplayStatus = -1

                    Case PumpSumVRACC
                        .OutputCtrlName = "Volumetric Flow Rate Accumulated"
                        TempString = "Vol. Flow Acc."
                        .SetHeaderText(TempString)
                        .VRText = "Q Acc. = "
                        .Description = "Cumulative volumetric flow rate through pump up to current time"
                        .UnitType = UnitTypeEnum.unitsVolume
                        ' Accumulated pump values are archived at the XTS level and hidden when
                        ' XTSEnabled is False.
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                        If XTSEnabled = False Then
                            .DisplayStatus = -1
                        End If

                    ' The accumulated mass arm sets no Description, so it keeps the constructor's
                    ' value, unlike the accumulated volume above it.
                    Case PumpSumMRACC
                        .OutputCtrlName = "Mass Flow Rate Accumulated"
                        TempString = "Mass Flow Acc."
                        .SetHeaderText(TempString)
                        .VRText = "m' Acc. = "
                        .UnitType = UnitTypeEnum.unitsMassFlUnitsAccumulate
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                        If XTSEnabled = False Then
                            .DisplayStatus = -1
                        End If

                    Case PumpSumPOverallAcc
                        .OutputCtrlName = "Power Overall Accumulated"
                        TempString = "Overall Power Acc."
                        .SetHeaderText(TempString)
                        .VRText = "Pow. Overall Acc. = "
                        .Description = "Cumulative overall power, including any motor and VFD power requirements, up to current time"
                        ' Accumulated power values use unitsEnergy, since they sum power over
                        ' time; all four carry the XTS archive level.
                        .UnitType = UnitTypeEnum.unitsEnergy
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                        If XTSEnabled = False Then
                            .DisplayStatus = -1
                        End If

                    Case PumpSumPIDEAL
                        .OutputCtrlName = "Power Ideal Accumulated"
                        TempString = "Ideal Power Acc."
                        .SetHeaderText(TempString)
                        .VRText = "Pow. Ideal Acc. = "
                        .Description = "Cumulative ideal power up to current time"
                        .UnitType = UnitTypeEnum.unitsEnergy
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                        If XTSEnabled = False Then
                            .DisplayStatus = -1
                        End If

                    Case PumpSumPSHAFT
                        .OutputCtrlName = "Power Shaft Accumulated"
                        TempString = "Shaft Power Acc."
                        .SetHeaderText(TempString)
                        .VRText = "Pow. Shaft Acc. = "
                        .Description = "Cumulative power delivered to the motor shaft (also referred to as Brake Horsepower) up to current time"
                        .UnitType = UnitTypeEnum.unitsEnergy
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                        If XTSEnabled = False Then
                            .DisplayStatus = -1
                        End If

                    Case PumpSumPMOT
                        .OutputCtrlName = "Power Motor Input Accumulated"
                        TempString = "Motor Input Power Acc."
                        .SetHeaderText(TempString)
                        .VRText = "Pow. Motor Acc. = "
                        .Description = "Cumulative electrical power required for the motor up to current time"
                        .UnitType = UnitTypeEnum.unitsEnergy
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                        If XTSEnabled = False Then
                            .DisplayStatus = -1
                        End If

                    Case PumpSumNum_Pumps
                        .OutputCtrlName = "Number of Pumps"
                        TempString = "Number of Pumps"
                        .SetHeaderText(TempString)
                        .VRText = "#Pumps = "
                        .Description = "Number of parallel or series pumps represented by this junction"
                        ' Which order the hiding check and the text-only flags come in within this
                        ' arm has no effect, since they set different properties.
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' Impeller information is a text-only input hidden below heat transfer
                    ' complexity.
                    Case PumpSumImpellerInfo
                        .OutputCtrlName = "Impeller Information"
                        TempString = "Impeller Info"
                        .SetHeaderText(TempString)
                        .VRText = "Impeller = "
                        .Description = "Information on impeller size or ratio"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    ' The pump model is a text-only input like the impeller information, but it
                    ' has no complexity check, so it is shown at every level.
                    Case PumpSumModel
                        .OutputCtrlName = "Pump Model"
                        TempString = "Model"
                        .SetHeaderText(TempString)
                        .VRText = "Model = "
                        .Description = "Pump model (e.g. pump curve or fixed flow or fixed head)."
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' Suction and discharge static and stagnation pressures use unitsPressure and
                    ' are shown at every complexity level.
                    Case PumpSumPSTIN
                        .OutputCtrlName = "Pressure Suction Static"
                        TempString = "P Static Suction"
                        .SetHeaderText(TempString)
                        .VRText = "P Sctn = "
                        .Description = "Pump suction (inlet) static pressure"
                        .UnitType = UnitTypeEnum.unitsPressure

                    Case PumpSumPSTOUT
                        .OutputCtrlName = "Pressure Discharge Static"
                        TempString = "P Static Disc."
                        .SetHeaderText(TempString)
                        .VRText = "P Dsch. = "
                        .Description = "Pump discharge (outlet) static pressure"
                        .UnitType = UnitTypeEnum.unitsPressure

                    Case PumpSumPTOTIN
                        .OutputCtrlName = "Pressure Suction Stagnation"
                        TempString = "P Stag. Suction"
                        .SetHeaderText(TempString)
                        .VRText = "Po Sctn = "
                        .Description = "Pump suction (inlet) stagnation pressure"
                        .UnitType = UnitTypeEnum.unitsPressure

                    Case PumpSumPTOTOUT
                        .OutputCtrlName = "Pressure Discharge Stagnation"
                        TempString = "P Stag. Disc."
                        .SetHeaderText(TempString)
                        .VRText = "Po Dsch. = "
                        .Description = "Pump discharge (outlet) stagnation pressure"
                        .UnitType = UnitTypeEnum.unitsPressure

                    ' The four-quadrant reference point is text, so it is unsortable and never
                    ' archived; it has no complexity check.
                    Case PumpSum4QDRP
                        .OutputCtrlName = "Four-Quadrant Reference Point"
                        TempString = "Four-Quadrant Reference Point"
                        .SetHeaderText(TempString)
                        .VRText = "4Q DRP = "
                        .Description = "Reference point used to dimensionalize the four-quadrant curve (only applicable if a four-quadrant pump model is used)"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' Acceleration head keeps the every-level archive default and uses unitsHead;
                    ' it is hidden below heat transfer complexity.
                    Case PumpSumHAC
                        .OutputCtrlName = "Acceleration Head Total"
                        TempString = "Acceleration Head"
                        .SetHeaderText(TempString)
                        .VRText = "Accel. Head = "
                        .Description = "Total Acceleration Head for a positive displacment pump"
                        .UnitType = UnitTypeEnum.unitsHead
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    ' The four operating-region bounds are flows and use unitsVolumetricFlow;
                    ' their arms set UsesUnits True, repeating the pump default.
                    Case PumpSumVRAORmin
                        .OutputCtrlName = "AOR Lower"
                        TempString = "AOR Lower"
                        .SetHeaderText(TempString)
                        .VRText = "AOR-L = "
                        .Description = "Lowest flow rate bounds of the AOR"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    Case PumpSumVRAORmax
                        .OutputCtrlName = "AOR Upper"
                        TempString = "AOR Upper"
                        .SetHeaderText(TempString)
                        .VRText = "AOR-U = "
                        .Description = "Highest flow rate bounds of the AOR"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    Case PumpSumVRPORmin
                        .OutputCtrlName = "POR Lower"
                        TempString = "POR Lower"
                        .SetHeaderText(TempString)
                        .VRText = "POR-L = "
                        .Description = "Lowest flow rate bounds of the POR"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    Case PumpSumVRPORmax
                        .OutputCtrlName = "POR Upper"
                        TempString = "POR Upper"
                        .SetHeaderText(TempString)
                        .VRText = "POR-U = "
                        .Description = "Highest flow rate bounds of the POR"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    ' Inlet density, RPM and the corrected values at the end of the table are all
                    ' hidden below heat transfer complexity.
                    Case PumpSumRho
                        .OutputCtrlName = "Density Inlet"
                        TempString = "Density Inlet"
                        .SetHeaderText(TempString)
                        .VRText = "Rho-in = "
                        .Description = "Density of the fluid at the inlet of the pump/compressor"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsDensity
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    Case PumpSumRPM
                        .OutputCtrlName = "RPM"
                        TempString = "RPM"
                        .SetHeaderText(TempString)
                        .VRText = "RPM = "
                        .Description = "Pump/compressor RPM, including current speed. This is only for pump configurations with this specified."
                        .UsesUnits = False
                        .UnitType = -1
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    ' Corrected speed is unitless, and corrected flow uses the mass flow unit
                    ' type.
                    Case PumpSumCorrectedSpeedRPM
                        .OutputCtrlName = "Corrected Speed RPM"
                        TempString = "Corrected Speed RPM"
                        .SetHeaderText(TempString)
                        .VRText = "Corrected Speed RPM = "
                        .Description = "The speed in RPM of the compressor corrected for its inlet stagnation temperature."
                        .UsesUnits = False
                        .UnitType = -1
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    Case PumpSumCorrectedFlow
                        .OutputCtrlName = "Corrected Mass Flow"
                        TempString = "Corrected Mass Flow"
                        .SetHeaderText(TempString)
                        .VRText = "Corrected Mass Flow = "
                        .Description = "The mass flow rate of the compressor corrected for its inlet stagnation temperature and inlet stagnatation pressure."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlow
                        If ComplexityLevel < COMPLEXITY_HEATTRANSFER Then
                            .DisplayStatus = -1
                        End If

                    ' Reached by 31 to 46; it sets no Description, so those slots keep the
                    ' constructor's value.
                    Case Else
                        .DisplayStatus = -1
                        .OutputCtrlName = "Undefined"
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                End Select
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next NextIndex

        'Set up the Default Grid View Parameters
        ComponentData.PumpSumOutputParams(PumpSumNAME).AppDefault = 1
        ' Default pump grid view in column order, with PumpSumNAME at 1 just above.
        ComponentData.PumpSumOutputParams(PumpSumVR).AppDefault = 2
        ' Default pump positions run 1 to 12 without gaps; every other pump entry keeps 0.
        ComponentData.PumpSumOutputParams(PumpSumMR).AppDefault = 3
        ComponentData.PumpSumOutputParams(PumpSumDP).AppDefault = 4
        ComponentData.PumpSumOutputParams(PumpSumH).AppDefault = 5
        ComponentData.PumpSumOutputParams(PumpSumEFFOverall).AppDefault = 6
        ComponentData.PumpSumOutputParams(PumpSumSpeed).AppDefault = 7
        ComponentData.PumpSumOutputParams(PumpSumPOverall).AppDefault = 8
        ComponentData.PumpSumOutputParams(PumpSumBEP).AppDefault = 9
        ComponentData.PumpSumOutputParams(PumpSumPercentBEP).AppDefault = 10
        ComponentData.PumpSumOutputParams(PumpSumNPSHA).AppDefault = 11
        ComponentData.PumpSumOutputParams(PumpSumNPSHR).AppDefault = 12

        '-----------------------------
        ' VALVE Non-XTS ACG & CONTIN

        ReDim ComponentData.ValveSumOutputParams(ValveSumNumOutputs)
        'Set up the asic properites for the valve object
LoopTop4:
        ' Worked example: ValveSumNumOutputs is 26; valve constants cover 1 to 12, 15, 16, 18 and
        ' 19, so 13, 14, 17 and 20 to 26 go to Case Else.
        For NextIndex = 1 To ValveSumNumOutputs
            ' As in the pump loop, each slot is a new object, so earlier settings do not survive a
            ' rerun.
            ComponentData.ValveSumOutputParams(NextIndex) = New OutputParameter
            With ComponentData.ValveSumOutputParams(NextIndex)
                ' ID equals the slot index, so ValveSumPCTOPEN sits in slot 18 with ID 18.
                .ID = NextIndex
                ' The valve loop uses the same defaults as the pump loop, including no OutputGroup
                ' and UsesUnits True.
                .ObjType = OutParamObjType.CompTypeValve
                .DisplayStatus = 0
                .AppDefault = 0
                .CanBeSorted = True
                .InputType = False
                .TextOnlyOutput = False
                .UsesUnits = True
                .VRText = ""
                ' Valve archive levels are only Always, XTS or Never, as in the pump table.
                .ArchiveTransient = archivelevelEnum.archivelevelAlways

                Select Case NextIndex
                    ' Valve type is text-only but not marked as input, unlike the name; it is
                    ' position 2 of the default valve view.
                    Case ValveSumTYPE
                        .OutputCtrlName = "Valve Type"
                        TempString = "Valve Type"
                        .SetHeaderText(TempString)
                        .VRText = "Type = "
                        .Description = "Type of valve"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                    Case ValveSumVR
                        .OutputCtrlName = "Volumetric Flow Rate"
                        TempString = "Vol. Flow"
                        .SetHeaderText(TempString)
                        .VRText = "Q = "
                        .Description = "Volumetric flow rate through valve"
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                    Case ValveSumMR
                        .OutputCtrlName = "Mass Flow Rate"
                        TempString = "Mass Flow"
                        .SetHeaderText(TempString)
                        .VRText = "m' = "
                        .Description = "Mass flow rate through valve"
                        .UnitType = UnitTypeEnum.unitsMassFlow
                    ' Stagnation pressure drop and head loss are the friction parts and take
                    ' default positions 5 and 6.
                    Case ValveSumDPSTAGFRIC
                        .OutputCtrlName = "Pressure Drop Stagnation"
                        TempString = "dP Stag."
                        .SetHeaderText(TempString)
                        .VRText = "dPo = "
                        .Description = "Stagnation pressure drop across valve due to friction"
                        .UnitType = UnitTypeEnum.unitsPressureLoss
                    Case ValveSumDHFRIC
                        .OutputCtrlName = "Head Loss"
                        TempString = "dH"
                        .SetHeaderText(TempString)
                        .VRText = "dH = "
                        .Description = "Head loss across valve due to friction"
                        .UnitType = UnitTypeEnum.unitsHead
                    Case ValveSumPSTATIN
                        .OutputCtrlName = "Pressure Static Inlet"
                        TempString = "P Static In"
                        .SetHeaderText(TempString)
                        .VRText = "P In = "
                        .Description = "Valve inlet static pressure"
                        .UnitType = UnitTypeEnum.unitsPressure
                    Case ValveSumPSTATOUT
                        .OutputCtrlName = "Pressure Static Outlet"
                        TempString = "P Static Out"
                        .SetHeaderText(TempString)
                        .VRText = "P Out = "
                        .Description = "Valve outlet static pressure"
                        .UnitType = UnitTypeEnum.unitsPressure
                    ' Cv, Kv and K are dimensionless in this table, each resetting UsesUnits to
                    ' False.
                    Case ValveSumCV
                        .OutputCtrlName = "Cv"
                        TempString = "Cv"
                        .SetHeaderText(TempString)
                        .VRText = "Cv = "
                        .Description = "Valve Cv"
                        .UsesUnits = False
                        .UnitType = -1
                    Case ValveSumKV
                        .OutputCtrlName = "Kv"
                        TempString = "Kv"
                        .SetHeaderText(TempString)
                        .VRText = "Kv = "
                        .Description = "Valve Kv"
                        .UsesUnits = False
                        .UnitType = -1
                    Case ValveSumK
                        .OutputCtrlName = "K"
                        TempString = "K"
                        .SetHeaderText(TempString)
                        .VRText = "K = "
                        .Description = "Valve K factor referenced to upstream pipe area. Area is that after reductions due to scaling or internal insulation are applied."
                        .UsesUnits = False
                        .UnitType = -1
                    ' Open percentage uses the fraction unit type and flow area the area type;
                    ' neither is in the default valve view.
                    Case ValveSumPCTOPEN
                        .OutputCtrlName = "Open Percentage"
                        TempString = "Open Percentage"
                        .SetHeaderText(TempString)
                        .VRText = "Open % = "
                        .Description = "For Valves and Control Valves only. The percentage the valve is open based on the operating CV and the data entered."
                        .UnitType = UnitTypeEnum.unitsFraction
                    Case ValveSumAREAOPEN
                        .OutputCtrlName = "Flow Area"
                        TempString = "Flow Area"
                        .SetHeaderText(TempString)
                        .VRText = "Flow Area = "
                        .Description = "For Valves and Control Valves only. The flow area based on the operating CV and the data entered."
                        .UnitType = UnitTypeEnum.unitsArea
                    ' ValveSumSTATUS is 11 and is listed after 18 and 19; matching is by value, so
                    ' the order has no effect. The state is text-only but not input, like the
                    ' type.
                    Case ValveSumSTATUS
                        .OutputCtrlName = "Valve State"
                        TempString = "Valve State"
                        .SetHeaderText(TempString)
                        .VRText = "State = "
                        .Description = "Open/Closed/Failed state of the valve"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                    ' ValveSumNAME is 12 and is position 1 of the default valve view.
                    Case ValveSumNAME
                        .OutputCtrlName = "Junction Name"
                        TempString = "Name"
                        .SetHeaderText(TempString)
                        .VRText = ""
                        .Description = "User assigned name for junction"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = True
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                    ' Accumulated volume uses unitsVolume and accumulated mass the accumulate mass
                    ' type; both are archived at XTS and hidden without XTS.
                    Case ValveSumVRACC
                        .OutputCtrlName = "Volumetric Flow Rate Accumulated"
                        TempString = "Vol. Flow Acc."
                        .SetHeaderText(TempString)
                        .VRText = "Q Acc. = "
                        .Description = "Cumulative volumetric flow rate through valve up to current time"
                        .UnitType = UnitTypeEnum.unitsVolume
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                        If XTSEnabled = False Then
                            .DisplayStatus = -1
                        End If
                    Case ValveSumMRACC
                        .OutputCtrlName = "Mass Flow Rate Accumulated"
                        TempString = "Mass Flow Acc."
                        .SetHeaderText(TempString)
                        .VRText = "m' Acc. = "
                        .Description = "Cumulative mass flow rate through valve up to current time"
                        .UnitType = UnitTypeEnum.unitsMassFlUnitsAccumulate
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                        If XTSEnabled = False Then
                            .DisplayStatus = -1
                        End If

                    Case Else
                        .DisplayStatus = -1
                        .OutputCtrlName = "Undefined"
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                End Select
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next NextIndex

        'Set up the Default Grid View Parameters
        ComponentData.ValveSumOutputParams(ValveSumNAME).AppDefault = 1
        ' Valve default positions are 1 to 7, then 8 for Cv where allowed, 9 for K and 10 for
        ' state.
        ComponentData.ValveSumOutputParams(ValveSumTYPE).AppDefault = 2
        ComponentData.ValveSumOutputParams(ValveSumVR).AppDefault = 3
        ComponentData.ValveSumOutputParams(ValveSumMR).AppDefault = 4
        ComponentData.ValveSumOutputParams(ValveSumDPSTAGFRIC).AppDefault = 5
        ComponentData.ValveSumOutputParams(ValveSumDHFRIC).AppDefault = 6
        ComponentData.ValveSumOutputParams(ValveSumPSTATIN).AppDefault = 7
        ' Under UnitsMixedSIWater, Cv is left out of the default grid and no column takes position
        ' 8. K stays at 9 and status at 10.
        If ComponentData.ParameterData.UnitSystem <> UnitSystemEnum.UnitsMixedSIWater Then
            ComponentData.ValveSumOutputParams(ValveSumCV).AppDefault = 8
        End If
        ComponentData.ValveSumOutputParams(ValveSumK).AppDefault = 9
        ComponentData.ValveSumOutputParams(ValveSumSTATUS).AppDefault = 10

        '-----------------------------
        ' TANK Non-XTS ACG & CONTIN

LoopTop6:
        ' Only slots 1, 2, 5, 10 and 11 have arms below; every other slot in 1 to 16 takes Case
        ' Else.
        ReDim ComponentData.TankSumOutputParams(TankSumNumOutputs)
        'Set up the asic properites for the Tank object
LoopTop5:
        ' The tank loop uses the same defaults as the pump and valve loops. Slot 0 of
        ' TankSumOutputParams stays Nothing.
        For NextIndex = 1 To TankSumNumOutputs
            ComponentData.TankSumOutputParams(NextIndex) = New OutputParameter
            With ComponentData.TankSumOutputParams(NextIndex)
                ' ID equals the slot index, so TankSumMRACC sits in slot 11 with ID 11.
                .ID = NextIndex
                .ObjType = OutParamObjType.CompTypeTank
                .DisplayStatus = 0
                .AppDefault = 0
                .CanBeSorted = True
                .InputType = False
                .TextOnlyOutput = False
                .UsesUnits = True
                .VRText = ""
                ' Tank archive levels, as in the pump and valve tables, are only Always, XTS or
                ' Never.
                .ArchiveTransient = archivelevelEnum.archivelevelAlways

                ' Worked example: NextIndex 3 matches no arm, since TankSumTANKPIPETYPE is 2 and
                ' the next arm is Case 5, so it takes Case Else, as do 4, 6 to 9 and 12 to 16.
                Select Case NextIndex
                    Case TankSumNAME
                        .OutputCtrlName = "Junction Name"
                        TempString = "Name"
                        .SetHeaderText(TempString)
                        .VRText = ""
                        .Description = "User assigned name for junction"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = True
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' TANKPIPETYPE gets only its text-only input flags. No control name, header or
                    ' description is set here, yet it is column 2 of the default grid.
                    Case TankSumTANKPIPETYPE
                        ' TANKPIPETYPE keeps the sortable default, the same as the tank name.
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = True
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' Case 5 and Case 10 have empty bodies, and Select does not fall through to
                    ' TankSumMRACC. Those two indices keep the loop defaults (shown, sortable,
                    ' archived always) with no control name, header or description set.
                    Case 5
                    Case 10
                    ' TankSumMRACC is the only tank arm with XTS archiving; it sets no
                    ' Description.
                    Case TankSumMRACC
                        .OutputCtrlName = "Mass Flow Rate Accumulated"
                        TempString = "Mass Flow Acc."
                        .SetHeaderText(TempString)
                        .VRText = "m' Acc. = "
                        .UnitType = UnitTypeEnum.unitsMassFlUnitsAccumulate
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                        If XTSEnabled = False Then
                            .DisplayStatus = -1
                        End If
                    ' Reached by 3, 4, 6 to 9 and 12 to 16, which are hidden and labelled
                    ' Undefined here.
                    Case Else
                        .DisplayStatus = -1
                        .OutputCtrlName = "Undefined"
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                End Select

                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next NextIndex

        'Set up the Default Grid View Parameters
        ComponentData.TankSumOutputParams(TankSumNAME).AppDefault = 1
        ComponentData.TankSumOutputParams(TankSumTANKPIPETYPE).AppDefault = 2
        ' Tank default columns are given by literal index: 3, 4 and 5 take positions 3 to 5, and
        ' indices 7 to 10 take positions 6 to 9. Index 6 is not placed in the default grid.
        ComponentData.TankSumOutputParams(3).AppDefault = 3
        ' AppDefault is assigned after the loop, so it is written onto whatever entries the loop
        ' built for these literal indices.
        ComponentData.TankSumOutputParams(4).AppDefault = 4
        ComponentData.TankSumOutputParams(5).AppDefault = 5
        ComponentData.TankSumOutputParams(7).AppDefault = 6
        ComponentData.TankSumOutputParams(8).AppDefault = 7
        ComponentData.TankSumOutputParams(9).AppDefault = 8
        ' Index 10 has its own empty arm, so it keeps the shown loop default and gets the last
        ' position, 9.
        ComponentData.TankSumOutputParams(10).AppDefault = 9

        '--------------------------------------
        'COST REPORT OUTPUTS

        '----------
        ReDim ComponentData.CostReportOutputParams(CostReportNumOutputs)

        'Set up the asic properites for the object
        For NextIndex = 1 To CostReportNumOutputs
            ComponentData.CostReportOutputParams(NextIndex) = New OutputParameter
            With ComponentData.CostReportOutputParams(NextIndex)
                .ID = NextIndex
                ' No cost entry is sortable. No ArchiveTransient is assigned in this loop, so
                ' every cost entry keeps what a new OutputParameter starts with.
                .ObjType = OutParamObjType.CompTypeReport
                .DisplayStatus = 0
                .AppDefault = 0
                .CanBeSorted = False
                .InputType = False
                .TextOnlyOutput = False 'NOTE: this is valid for Cost
                .UsesUnits = True
                .VRText = ""

                ' Worked example: CostReportNumOutputs is 23; 1, 2, 10 to 17 and 20 to 23 have
                ' arms, so 3 to 9, 18 and 19 go to Case Else.
                Select Case NextIndex
                    Case CostReportTYPE
                        ' Type and name set OutputGroup 0, while Case Else sets -1; the hidden 10
                        ' to 17 and 20 to 23 set no group.
                        .OutputGroup = 0
                        .OutputCtrlName = "Object Type"
                        TempString = "Type"
                        .SetHeaderText(TempString)
                        .VRText = "Type = "
                        .Description = "Type of object (e.g. Pipe, Valve, Pump, etc.)"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        ' Type and Name are the first two default columns. Their positions are set
                        ' inside the arms here, not after the loop.
                        .AppDefault = 1
                    Case CostReportNAME
                        .OutputGroup = 0
                        .OutputCtrlName = "Object Name"
                        TempString = "Name"
                        .SetHeaderText(TempString)
                        .VRText = ""
                        .Description = "Name of the object"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .AppDefault = 2
                    ' Indices 10 to 17 and 20 to 23 are hidden but get no Undefined text or
                    ' OutputGroup -1, unlike the indices sent to Case Else.
                    Case 10
                        .DisplayStatus = -1
                    Case 11
                        .DisplayStatus = -1
                    Case 12
                        .DisplayStatus = -1
                    Case 13
                        .DisplayStatus = -1
                    Case 14
                        .DisplayStatus = -1
                    Case 15
                        .DisplayStatus = -1
                    Case 16
                        .DisplayStatus = -1
                    Case 17
                        .DisplayStatus = -1
                    Case 20
                        .DisplayStatus = -1
                    Case 21
                        .DisplayStatus = -1
                    Case 22
                        .DisplayStatus = -1
                    Case 23
                        .DisplayStatus = -1

                    Case Else
                        .DisplayStatus = -1
                        .OutputGroup = -1
                        .OutputCtrlName = "Undefined"
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                End Select

                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next NextIndex

        '--------------------------------------
        ' Junction Transient Graph Output
        '----------
        ReDim ComponentData.JctTransGraphOutputParams(JctNumTransGraphOutputs)

        'Set up the asic properites for the object
        For NextIndex = 1 To JctNumTransGraphOutputs
            ' Worked example: JctNumTransGraphOutputs is 102, so slots 1 to 102 are built; 1 to
            ' 81, 93 to 99 and 101 have arms, and 82 to 92, 100 and 102 go to Case Else.
            ComponentData.JctTransGraphOutputParams(NextIndex) = New OutputParameter
            ' The junction transient graph table sets no ObjType or ArchiveTransient. Each entry
            ' instead names the junction kind it belongs to through JctType.
            With ComponentData.JctTransGraphOutputParams(NextIndex)
                .ID = NextIndex
                .DisplayStatus = 0
                .AppDefault = 0
                ' Unlike the pipe transient table, entries here default to sortable, and none of
                ' the arms changes that; only Case Else turns it off.
                .CanBeSorted = True
                .InputType = False
                .TextOnlyOutput = False
                .UsesUnits = True
                .VRText = ""
                ' Description starts empty, so the Case Else slots, which assign none, keep an
                ' empty description.
                .Description = ""
                .AppDefault = 0

                ' Entries are grouped by junction kind through JctType: 1 to 4 gas accumulator, 5
                ' pump, 6 to 9 spray, 10 to 15 surge tank, 16 to 19 air valve, 20 to 23 branch,
                ' then valve values from 24.
                Select Case NextIndex
                    Case 1
                        .OutputCtrlName = "Gas Volume"
                        TempString = "Gas Acc. Gas Volume"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolume
                        ' JctType stores one of the junction type numbers from the output IDs
                        ' file; here CompTypeGasAccum, which is 22.
                        .JctType = CompTypeGasAccum
                        .Description = "Gas volume in Gas Accumulator"
                        .VRText = "Gas Volume = "
                    Case 2
                        .OutputCtrlName = "Liquid Mass Inflow"
                        TempString = "Gas Acc. Mass Flow"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlow
                        .JctType = CompTypeGasAccum
                        .Description = "Mass flowrate of liquid into gas accumulator"
                        .VRText = "Inflow = "
                    Case 3
                        .OutputCtrlName = "Liquid Vol. Inflow"
                        TempString = "Gas Acc. Vol. Flow"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        .JctType = CompTypeGasAccum
                        .Description = "Volumetric flowrate of liquid into gas accumulator"
                        .VRText = "Inflow = "
                    Case 4
                        .OutputCtrlName = "Pressure"
                        TempString = "Gas Acc. Pressure"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressure
                        .JctType = CompTypeGasAccum
                        .Description = "Gas pressure in gas accumulator"
                        .VRText = "Gas Pressure = "
                    ' Pump speed uses the fraction unit type, matching the pump summary's speed
                    ' column.
                    Case 5
                        .OutputCtrlName = "Speed"
                        TempString = "Pump Speed"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsFraction
                        .JctType = CompTypePump
                        .Description = "Pump speed"
                        .VRText = "Speed = "
                    Case 6
                        .OutputCtrlName = "Mass Outflow"
                        TempString = "Spray Mass Flow"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlow
                        .JctType = CompTypeSpray
                        .Description = "Mass flowrate out of spray"
                        .VRText = "Outflow = "
                    Case 7
                        .OutputCtrlName = "Volumetric Outflow"
                        TempString = "Spray Vol. Flow"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        .JctType = CompTypeSpray
                        .Description = "Volumetric flowrate out of spray"
                        .VRText = "Outflow = "
                    Case 8
                        .OutputCtrlName = "Mass Outflow Integrated"
                        TempString = "Spray Mass Flow Int."
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        ' Integrated values in this table use the accumulate unit types,
                        ' unitsMassFlUnitsAccumulate for mass and unitsVolumeAccumulate for
                        ' volume, unlike the pipe transient integrated entries.
                        .UnitType = UnitTypeEnum.unitsMassFlUnitsAccumulate
                        .JctType = CompTypeSpray
                        .Description = "Integrated mass flowrate out of spray (i.e. total mass)"
                        .VRText = "Outflow = "
                    Case 9
                        .OutputCtrlName = "Vol. Outflow Integrated"
                        TempString = "Spray Vol. Flow Int."
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumeAccumulate
                        .JctType = CompTypeSpray
                        .Description = "Integrated volumetric flowrate out of spray (i.e. total volume)"
                        .VRText = "Outflow = "
                    Case 10
                        .OutputCtrlName = "Mass Inflow"
                        TempString = "Surge Tank Mass Flow"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlow
                        .JctType = CompTypeSurgeTank
                        .Description = "Mass flowrate into surge tank"
                        .VRText = "Inflow = "
                    Case 11
                        .OutputCtrlName = "Volumetric Inflow"
                        TempString = "Surge Tank Vol. Flow"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        .JctType = CompTypeSurgeTank
                        .Description = "Volumetric flowrate into surge tank"
                        .VRText = "Inflow = "
                    Case 12
                        .OutputCtrlName = "Mass Inflow Integrated"
                        TempString = "Surge Tank Mass Flow Int."
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlUnitsAccumulate
                        .JctType = CompTypeSurgeTank
                        .Description = "Integrated mass flowrate into surge tank (i.e. total mass)"
                        .VRText = "Inflow = "
                    Case 13
                        .OutputCtrlName = "Vol. Inflow Integrated"
                        TempString = "Surge Tank Vol. Flow Int."
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumeAccumulate
                        .JctType = CompTypeSurgeTank
                        .Description = "Integrated volumetric flowrate into surge tank (i.e. total volume)"
                        .VRText = "Inflow = "
                    ' Liquid height and surface elevation use unitsHead, as in the tank entries 57
                    ' and 58.
                    Case 14
                        .OutputCtrlName = "Liquid Height"
                        TempString = "Surge Tank Liq. Ht."
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .JctType = CompTypeSurgeTank
                        .Description = "Height of liquid in surge tank"
                        .VRText = "Liq. Ht. = "
                    Case 15
                        .OutputCtrlName = "Surface Elevation"
                        TempString = "Surge Tank Surface Elevation"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .JctType = CompTypeSurgeTank
                        .Description = "Elevation of surge tank liquid surface"
                        .VRText = "Surf. Elev. = "
                    Case 16
                        .OutputCtrlName = "Gas Mass Inflow"
                        TempString = "Air Valve Gas Mass Flow"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlow
                        .JctType = CompTypeAirValve
                        .Description = "Mass flowrate of gas into air breaker valve"
                        .VRText = "Gas Mass In = "
                    Case 17
                        .OutputCtrlName = "Volumetric Inflow"
                        TempString = "Air Valve Gas Vol. Flow"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        .JctType = CompTypeAirValve
                        .Description = "Volumetric flowrate of gas into air valve"
                        .VRText = "Inflow = "
                        ' Of the air valve entries, only the volumetric inflow is given
                        ' DisplayStatusSort. The others keep 0.
                        .DisplayStatus = DisplayStatusSort
                    Case 18
                        .OutputCtrlName = "Gas Mass"
                        TempString = "Air Valve Gas Mass"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMass
                        .JctType = CompTypeAirValve
                        .Description = "Mass of gas at air valve"
                        .VRText = "Gas Mass = "
                    Case 19
                        .OutputCtrlName = "Gas Volume"
                        TempString = "Air Valve Gas Volume"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolume
                        .JctType = CompTypeAirValve
                        .Description = "Volume of gas at air valve"
                        .VRText = "Gas Volume = "
                    ' Branch entries 20 to 23 follow the spray pattern: mass and volumetric flow,
                    ' then their integrated totals.
                    Case 20
                        .OutputCtrlName = "Mass Outflow"
                        TempString = "Branch Mass Flow"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlow
                        .JctType = CompTypeBranch
                        .Description = "Mass flowrate out of branch"
                        .VRText = "Outflow = "
                    Case 21
                        .OutputCtrlName = "Volumetric Outflow"
                        TempString = "Branch Vol. Flow"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        .JctType = CompTypeBranch
                        .Description = "Volumetric flowrate out of branch"
                        .VRText = "Outflow = "
                    Case 22
                        .OutputCtrlName = "Mass Outflow Integrated"
                        TempString = "Branch Mass Flow Int."
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlUnitsAccumulate
                        .JctType = CompTypeBranch
                        .Description = "Integrated mass flowrate out of branch (i.e. total mass)"
                        .VRText = "Outflow = "
                    Case 23
                        .OutputCtrlName = "Vol. Outflow Integrated"
                        TempString = "Branch Vol. Flow Int."
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumeAccumulate
                        .JctType = CompTypeBranch
                        .Description = "Integrated volumetric flowrate out of branch (i.e. total volume)"
                        .VRText = "Outflow = "
                    ' Entries 24 to 27 give Cv, 40 to 43 Kv and 44 to 47 K for the valve, control
                    ' valve, check valve and relief valve types, in that order.
                    Case 24
                        .OutputCtrlName = "Cv"
                        TempString = "Valve Cv"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = -1
                        .JctType = CompTypeValve
                        .Description = "Valve Cv"
                        .VRText = "Cv = "
                    Case 25
                        .OutputCtrlName = "Cv"
                        TempString = "Ctrl Vlv Cv"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = -1
                        .JctType = CompTypeControlValve
                        .Description = "Control Valve Cv"
                        .VRText = "Cv = "
                    Case 26
                        .OutputCtrlName = "Cv"
                        TempString = "Chk Vlv Cv"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = -1
                        .JctType = CompTypeCheckValve
                        .Description = "Check Valve Cv"
                        .VRText = "Cv = "
                    Case 27
                        .OutputCtrlName = "Cv"
                        TempString = "Rel Vlv Cv"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = -1
                        .JctType = CompTypeReliefValve
                        .Description = "Relief Valve Cv"
                        .VRText = "Cv = "
                    ' The relief valve also has outflow entries 28 to 31, in the same mass,
                    ' volumetric and integrated order as spray and branch.
                    Case 28
                        .OutputCtrlName = "Mass Outflow"
                        TempString = "Relief Valve Mass Flow"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlow
                        .JctType = CompTypeReliefValve
                        .Description = "Mass flowrate out of relief valve"
                        .VRText = "Outflow = "
                    Case 29
                        .OutputCtrlName = "Volumetric Outflow"
                        TempString = "Relief Valve Vol. Flow"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        .JctType = CompTypeReliefValve
                        .Description = "Volumetric flowrate out of relief valve"
                        .VRText = "Outflow = "
                    Case 30
                        .OutputCtrlName = "Mass Outflow Integrated"
                        TempString = "Relief Valve Mass Flow Int."
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlUnitsAccumulate
                        .JctType = CompTypeReliefValve
                        .Description = "Integrated mass flowrate out of relief valve (i.e. total mass)"
                        .VRText = "Outflow = "
                    Case 31
                        .OutputCtrlName = "Vol. Outflow Integrated"
                        TempString = "Relief Valve Vol. Flow Int."
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumeAccumulate
                        .JctType = CompTypeReliefValve
                        .Description = "Integrated volumetric flowrate out of relief valve (i.e. total volume)"
                        .VRText = "Outflow = "
                    ' Weir entries 32 to 39 hold flows, integrated flows, then upstream and
                    ' downstream liquid height and surface gradeline.
                    Case 32
                        .OutputCtrlName = "Mass Flow"
                        TempString = "Weir Mass Flow"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlow
                        .JctType = CompTypeWeir
                        .Description = "Mass flowrate over weir"
                        .VRText = "Weir m-dot = "
                    Case 33
                        .OutputCtrlName = "Volumetric Flow"
                        TempString = "Weir Vol. Flow"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        .JctType = CompTypeWeir
                        .Description = "Volumetric flowrate over weir"
                        .VRText = "Weir Q = "
                    Case 34
                        .OutputCtrlName = "Mass Flow Integrated"
                        TempString = "Weir Mass Flow Int."
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlUnitsAccumulate
                        .JctType = CompTypeWeir
                        .Description = "Integrated mass flowrate over weir (i.e. total mass)"
                        .VRText = "Weir m-dot = "
                    Case 35
                        .OutputCtrlName = "Vol. Flow Integrated"
                        TempString = "Weir Vol. Flow Int."
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumeAccumulate
                        .JctType = CompTypeWeir
                        .Description = "Integrated volumetric flowrate over weir (i.e. total volume)"
                        .VRText = "Weir Q = "
                    Case 36
                        .OutputCtrlName = "Liquid Height Upstream"
                        TempString = "Weir Liq. Ht. Up"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .JctType = CompTypeWeir
                        .Description = "Height of liquid in the upstream tank of the weir"
                        .VRText = "Liq. Ht. Up = "
                    Case 37
                        .OutputCtrlName = "Liquid Height Downstream"
                        TempString = "Weir Liq. Ht. Down"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .JctType = CompTypeWeir
                        .Description = "Height of liquid in the downstream tank of the weir"
                        .VRText = "Liq. Ht. Down = "
                    Case 38
                        .OutputCtrlName = "Surface Gradeline Upstream"
                        TempString = "Weir Surface HGL Upstream"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .JctType = CompTypeWeir
                        .Description = "Hydraulic Gradeline of weir upstream tank surface"
                        .VRText = "HGL Up = "
                    Case 39
                        .OutputCtrlName = "Surface Gradeline Downstream"
                        TempString = "Weir Surface HGL Downstream"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .JctType = CompTypeWeir
                        .Description = "Hydraulic Gradeline of weir downstream tank surface"
                        .VRText = "HGL Down = "
                    Case 40
                        .OutputCtrlName = "Kv"
                        TempString = "Valve Kv"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = -1
                        .JctType = CompTypeValve
                        .Description = "Valve Kv"
                        .VRText = "Kv = "
                    Case 41
                        .OutputCtrlName = "Kv"
                        TempString = "Ctrl Vlv Kv"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = -1
                        .JctType = CompTypeControlValve
                        .Description = "Control Valve Kv"
                        .VRText = "Kv = "
                    Case 42
                        .OutputCtrlName = "Kv"
                        TempString = "Chk Vlv Kv"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = -1
                        .JctType = CompTypeCheckValve
                        .Description = "Check Valve Kv"
                        .VRText = "Kv = "
                    Case 43
                        .OutputCtrlName = "Kv"
                        TempString = "Rel Vlv Kv"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = -1
                        .JctType = CompTypeReliefValve
                        .Description = "Relief Valve Kv"
                        .VRText = "Kv = "
                    Case 44
                        .OutputCtrlName = "K"
                        TempString = "Valve K"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = -1
                        .JctType = CompTypeValve
                        .Description = "Valve K"
                        .VRText = "K"
                    Case 45
                        .OutputCtrlName = "K"
                        TempString = "Ctrl Vlv K"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = -1
                        .JctType = CompTypeControlValve
                        .Description = "Control Valve K"
                        .VRText = "K"
                    Case 46
                        .OutputCtrlName = "K"
                        TempString = "Chk Vlv K"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = -1
                        .JctType = CompTypeCheckValve
                        .Description = "Check Valve K"
                        .VRText = "K"
                    Case 47
                        .OutputCtrlName = "K"
                        TempString = "Rel Vlv K"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = -1
                        .JctType = CompTypeReliefValve
                        .Description = "Relief Valve K"
                        .VRText = "K"
                    ' Open percentage exists only for the valve and control valve types, 48 and
                    ' 49, both using the fraction unit type.
                    Case 48
                        .OutputCtrlName = "Open Percentage"
                        TempString = "Valve Pct Open"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsFraction
                        .JctType = CompTypeValve
                        .Description = "The percentage the valve is open based on the operating CV and the data entered."
                        .VRText = "% Open = "
                    Case 49
                        .OutputCtrlName = "Open Percentage"
                        TempString = "ControlValve Pct Open"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsFraction
                        .JctType = CompTypeControlValve
                        .Description = "The percentage the control valve is open based on the operating CV and the data entered."
                        .VRText = "% Open = "
                    ' Liquid volume for the liquid accumulator is the only entry with that
                    ' JctType.
                    Case 50
                        .OutputCtrlName = "Liquid Volume"
                        TempString = "Liquid Volume"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolume
                        .JctType = CompTypeLiqAccum
                        .Description = "Volume in Liquid Accumulator"
                        .VRText = "Liquid Volume = "
                    Case 51
                        .OutputCtrlName = "Speed"
                        TempString = "Turbine Speed"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsFraction
                        .JctType = CompTypeTurbine
                        .Description = "Turbine Speed"
                        .VRText = "Speed = "
                    ' Turbine entries 51 and 52 give speed and gate opening, both as fractions.
                    Case 52
                        .OutputCtrlName = "Gate Open Percent"
                        TempString = "Turbine Gate Open Percent"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsFraction
                        .JctType = CompTypeTurbine
                        .Description = "Gate Open Percent"
                        .VRText = "Open Pct. = "
                    ' Tank entries 53 to 58 repeat the surge tank set: mass and volumetric inflow,
                    ' their integrated totals, liquid height and surface elevation.
                    Case 53
                        .OutputCtrlName = "Mass Inflow"
                        TempString = "Tank Mass Flow"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlow
                        .JctType = CompTypeTank
                        .Description = "Mass flowrate into tank"
                        .VRText = "Inflow = "
                    Case 54
                        .OutputCtrlName = "Volumetric Inflow"
                        TempString = "Tank Vol. Flow"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        .JctType = CompTypeTank
                        .Description = "Volumetric flowrate into tank"
                        .VRText = "Inflow = "
                    Case 55
                        .OutputCtrlName = "Mass Inflow Integrated"
                        TempString = "Tank Mass Flow Int."
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlUnitsAccumulate
                        .JctType = CompTypeTank
                        .Description = "Integrated mass flowrate into tank (i.e. total mass)"
                        .VRText = "Inflow = "
                    Case 56
                        .OutputCtrlName = "Vol. Inflow Integrated"
                        TempString = "Tank Vol. Flow Int."
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumeAccumulate
                        .JctType = CompTypeTank
                        .Description = "Integrated volumetric flowrate into  tank (i.e. total volume)"
                        .VRText = "Inflow = "
                    Case 57
                        .OutputCtrlName = "Liquid Height"
                        TempString = "Tank Liq. Ht."
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .JctType = CompTypeTank
                        .Description = "Height of liquid in tank"
                        .VRText = "Liq. Ht. = "
                    Case 58
                        .OutputCtrlName = "Surface Elevation"
                        TempString = "Tank Surface Elevation"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .JctType = CompTypeTank
                        .Description = "Elevation of tank liquid surface"
                        .VRText = "Surf. Elev. = "
                    ' Entries 59 to 61 are pump rises tagged CompTypePump; 62 to 64 below have
                    ' matching headers but a negated JctType.
                    Case 59
                        .OutputCtrlName = "Pressure Rise Stagnation Total"
                        TempString = "dP Stag. Total"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressureLoss
                        .JctType = CompTypePump
                        .Description = "Total stagnation pressure rise across pump including elevation changes"
                        .VRText = "dPTotal = "
                    Case 60
                        .OutputCtrlName = "Pressure Rise Stagnation Performance"
                        TempString = "dP Stag. Friction"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressureLoss
                        .JctType = CompTypePump
                        .Description = "Stagnation pressure rise across pump based on the performance curve and excluding elevation changes"
                        .VRText = "dPFriction = "
                    Case 61
                        .OutputCtrlName = "Head Rise"
                        TempString = "dH"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .JctType = CompTypePump
                        .Description = "Total head rise across pump"
                        .VRText = "dH = "
                    Case 62
                        .OutputCtrlName = "Pressure Drop Stagnation Total"
                        TempString = "dP Stag. Total"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressureLoss
                        ' Entries 62 to 64 store the negative of CompTypePump, not CompTypePump
                        ' itself. Their headers repeat those of 59 and 61, so JctType,
                        ' OutputCtrlName and Description are what set them apart.
                        .JctType = -CompTypePump
                        .Description = "Total stagnation pressure drop across junction"
                        .VRText = "dPTotal = "
                    Case 63
                        .OutputCtrlName = "Pressure Drop Stagnation Friction"
                        TempString = "dP Stag. Friction"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressureLoss
                        .JctType = -CompTypePump
                        .Description = "Stagnation pressure drop across junction due to friction"
                        .VRText = "dPFriction = "
                    Case 64
                        .OutputCtrlName = "Head Loss"
                        TempString = "dH"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .JctType = -CompTypePump
                        .Description = "Total head loss across junction"
                        .VRText = "dH = "
                    Case 65
                        .OutputCtrlName = "Mass Flow Rate Inlet"
                        TempString = "Mass Flow Rate At Inlet"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlow
                        ' Entries 65 to 78 use the general CompTypeJunction, which Case Else also
                        ' assigns.
                        .JctType = CompTypeJunction
                        .Description = "Mass flow rate at junction inlet"
                        .VRText = "m' inlet = "
                    Case 66
                        .OutputCtrlName = "Mass Flow Rate Outlet"
                        TempString = "Mass Flow Rate At Outlet"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsMassFlow
                        .JctType = CompTypeJunction
                        .Description = "Mass flow rate at junction outlet"
                        .VRText = "m' outlet = "
                    Case 67
                        .OutputCtrlName = "Vol. Flow Rate Inlet"
                        TempString = "Vol. Flow Rate At Inlet"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        .JctType = CompTypeJunction
                        .Description = "Volumetric flow rate at junction inlet"
                        .VRText = "Q inlet = "
                    Case 68
                        .OutputCtrlName = "Vol. Flow Rate Outlet"
                        TempString = "Vol. Flow Rate At Outlet"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        .JctType = CompTypeJunction
                        .Description = "Volumetric flow rate at junction outlet"
                        .VRText = "Q outlet = "
                    Case 69
                        .OutputCtrlName = "Pressure Static Inlet"
                        TempString = "Pressure Static At Inlet"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressure
                        .JctType = CompTypeJunction
                        .Description = "Static pressure at junction inlet"
                        .VRText = "P In = "
                    Case 70
                        .OutputCtrlName = "Pressure Static Outlet"
                        TempString = "Pressure Static At Outlet"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressure
                        .JctType = CompTypeJunction
                        .Description = "Static pressure at junction outlet"
                        .VRText = "P Out = "
                    Case 71
                        .OutputCtrlName = "Pressure Stagnation Inlet"
                        TempString = "Pressure Stagnation At Inlet"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressure
                        .JctType = CompTypeJunction
                        .Description = "Stagnation pressure at junction inlet"
                        .VRText = "Po In = "
                    Case 72
                        .OutputCtrlName = "Pressure Stagnation Outlet"
                        TempString = "Pressure Stagnation At Outlet"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressure
                        .JctType = CompTypeJunction
                        .Description = "Stagnation pressure at junction outlet"
                        .VRText = "Po Out = "
                    Case 73
                        .OutputCtrlName = "Gradeline Hydraulic Inlet (HGL)"
                        TempString = "HGL At Inlet"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .JctType = CompTypeJunction
                        .Description = "Hydraulic gradeline (HGL) at junction inlet"
                        .VRText = "HGL In = "
                    Case 74
                        .OutputCtrlName = "Gradeline Hydraulic Outlet (HGL)"
                        TempString = "HGL At Outlet"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .JctType = CompTypeJunction
                        .Description = "Hydraulic gradeline (HGL) at junction outlet"
                        .VRText = "HGL Out = "
                    Case 75
                        .OutputCtrlName = "Gradeline Energy Inlet (EGL)"
                        TempString = "EGL At Inlet"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .JctType = CompTypeJunction
                        .Description = "Energy gradeline (EGL) at junction inlet"
                        .VRText = "EGL In = "
                    Case 76
                        .OutputCtrlName = "Gradeline Energy Outlet (EGL)"
                        TempString = "EGL At Outlet"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .JctType = CompTypeJunction
                        .Description = "Energy gradeline (EGL) at junction outlet"
                        .VRText = "EGL Out = "
                    Case 77
                        .OutputCtrlName = "Velocity Inlet"
                        TempString = "Velocity At Inlet"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVelocity
                        .JctType = CompTypeJunction
                        .Description = "Fluid velocity at junction inlet"
                        .VRText = "V In = "
                    Case 78
                        .OutputCtrlName = "Velocity Outlet"
                        TempString = "Velocity At Outlet"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVelocity
                        .JctType = CompTypeJunction
                        .Description = "Fluid velocity at junction outlet"
                        .VRText = "V Out = "
                    ' Pump power and the two torques, 79 to 81, are the last contiguous pump
                    ' entries; the torques use unitsTorque.
                    Case 79
                        .OutputCtrlName = "Power"
                        TempString = "Pump Power"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPower
                        .JctType = CompTypePump
                        .Description = "Pump Power"
                        .VRText = "Power = "
                    Case 80
                        .OutputCtrlName = "Torque Motor"
                        TempString = "Motor Torque"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsTorque
                        .JctType = CompTypePump
                        .Description = "Motor Torque"
                        .VRText = "Motor Torque = "
                    Case 81
                        .OutputCtrlName = "Torque Hydraulic"
                        TempString = "Hydraulic Torque"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsTorque
                        .JctType = CompTypePump
                        .Description = "Hydraulic Torque"
                        .VRText = "Hydraulic Torque = "

                    ' Entries 93, 94, 101 and 95 to 99 are matched by value. Indices 82 to 92 and
                    ' 100 go to Case Else when they fall within JctNumTransGraphOutputs.
                    Case 93
                        .OutputCtrlName = "Four-quadrant angle"
                        TempString = "4QTheta"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsAngle
                        .JctType = CompTypePump
                        .Description = "The four-quadrant angle of the pump"
                        .VRText = "4QTheta = "
                    ' BEP here uses the volumetric flow unit type, as in the pump summary.
                    Case 94
                        .OutputCtrlName = "Best Efficiency Point (BEP)"
                        TempString = "BEP"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        .JctType = CompTypePump
                        .Description = "Pump best efficiency point"
                        .VRText = "BEP = "
                    ' RPM at 101 is unitless and pump-tagged; its description matches the pump
                    ' summary's RPM column.
                    Case 101
                        .OutputCtrlName = "RPM"
                        TempString = "RPM"
                        .SetHeaderText(TempString)
                        .UsesUnits = False
                        .UnitType = -1
                        .JctType = CompTypePump
                        .Description = "Pump/compressor RPM, including current speed. This is only for pump configurations with this specified."
                        .VRText = "RPM = "

                    ' Gas accumulator entries 95 to 99 extend the set from 1 to 4 with liquid
                    ' height, liquid volume and three volume ratios that use the fraction unit
                    ' type.
                    Case 95
                        .OutputCtrlName = "Liquid Height"
                        TempString = "Liquid Height"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHead
                        .JctType = CompTypeGasAccum
                        .Description = "Liquid Height in Gas Accumulator"
                        .VRText = "Liquid Height = "
                    Case 96
                        .OutputCtrlName = "Liquid Volume"
                        TempString = "Liquid Volume"
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVolume
                        .JctType = CompTypeGasAccum
                        .Description = "Liquid Volume in Gas Accumulator"
                        .VRText = "Liquid Volume = "
                    Case 97
                        .OutputCtrlName = "Gas Vol./Total Tank Vol."
                        TempString = "Gas Vol./Total Tank Vol."
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsFraction
                        .JctType = CompTypeGasAccum
                        .Description = "Ratio of the gas volume to the total Gas Accumulator volume"
                        .VRText = "Gas Vol./Total Tank Vol. = "
                    Case 98
                        .OutputCtrlName = "Gas Vol./Max Gas Vol."
                        TempString = "Gas Vol./Max Gas Vol."
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsFraction
                        .JctType = CompTypeGasAccum
                        .Description = "Ratio of the gas volume to the maximum allowable gas volume in the accumulator"
                        .VRText = "Gas Vol./Max Gas Vol. = "
                    Case 99
                        .OutputCtrlName = "Gas Vol./Min Gas Vol."
                        TempString = "Gas Vol./Min Gas Vol."
                        .SetHeaderText(TempString)
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsFraction
                        .JctType = CompTypeGasAccum
                        .Description = "Ratio of the gas volume to the minimum allowable gas volume in the accumulator"
                        .VRText = "Gas Vol./Min Gas Vol. = "
                    Case Else
                        ' Unmatched slots are tagged CompTypeJunction as well as hidden. A filter
                        ' on the general junction type will therefore also meet these Undefined
                        ' entries unless it checks DisplayStatus.
                        .JctType = CompTypeJunction
                        .DisplayStatus = -1
                        .OutputCtrlName = "Undefined"
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                End Select

                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next NextIndex
        '-------------------------------------------------------------------------------

        '----------------------------------------------
        'SLURRY REPORT OUTPUTS

        '----------
        ReDim ComponentData.SlurryOutputParams(NumSlurryVars)

        'Set up the asic properites for the object
LoopTopS1:
        ' Slot 0 of SlurryOutputParams stays Nothing. These entries are the source that the
        ' transient slurry table copies from further down.
        For NextIndex = 1 To NumSlurryVars
            ComponentData.SlurryOutputParams(NextIndex) = New OutputParameter
            With ComponentData.SlurryOutputParams(NextIndex)
                ' ID equals the slot index, which equals the SlurryCON value of the arm, so
                ' SlurryCON.SVM at 22 sits in slot 22.
                .ID = NextIndex
                ' Every slurry entry gets the slurry object type; OutputGroup is never assigned in
                ' this loop, so the transient copy below carries the constructor's group.
                .ObjType = OutParamObjType.CompTypeSlurry
                .DisplayStatus = 0
                .AppDefault = 0
                .CanBeSorted = True
                .InputType = False
                .TextOnlyOutput = False
                .UsesUnits = True
                .VRText = ""
                ' Always is the starting archive level for each slurry entry; SPIPE lowers it to
                ' Never and SDELIVSOL to XTS. The transient table below branches on this value
                ' compared with zero.
                .ArchiveTransient = archivelevelEnum.archivelevelAlways

                ' Worked example: SFFRICFLUID is 34 and SREMG is pinned at 36, so 35 has no member
                ' and goes to Case Else; SWD_HE is 85, so 86 to 88 of the 1 to 88 range also go to
                ' Case Else.
                Select Case NextIndex
                    Case SlurryCON.SPIPE
                        .OutputCtrlName = "Pipe Name"
                        TempString = "Name"
                        .SetHeaderText(TempString)
                        .VRText = ""
                        .Description = "User assigned name for pipe"
                        .UsesUnits = False
                        .UnitType = -1
                        .InputType = True
                        .TextOnlyOutput = True
                        ' The pipe name is never archived. AppDefault is set inside the arms of
                        ' this table and is carried into the transient table by the copy below.
                        .AppDefault = 1
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' AppDefault values are set inside arms: 1 SPIPE, 2 SIMSLURRY, 3 SIJSLURRY, 4
                    ' SVM, 5 SVSM, 6 SVMSM, 7 SDHM, 8 SDP, 9 SMMSLR, 10 SVSLR, 11 SREMG. The order
                    ' is not the enum order; for instance SVM at 22 takes 4 while SVSM at 14 takes
                    ' 5.
                    Case SlurryCON.SCVOL
                        .OutputCtrlName = "Concentration Volumetric"
                        TempString = "Cv"
                        .SetHeaderText(TempString)
                        .VRText = "Cv = "
                        .Description = "Volumetric concentration of slurry in the pipe"
                        .UnitType = UnitTypeEnum.unitsFraction
                        ' This restates the 0 from the defaults, so volumetric concentration stays
                        ' out of the default view.
                        .AppDefault = 0

                    Case SlurryCON.SCMASS
                        .OutputCtrlName = "Concentration Mass"
                        TempString = "Cm"
                        .SetHeaderText(TempString)
                        .VRText = "Cm = "
                        .Description = "Mass concentration of slurry in the pipe"
                        .UnitType = UnitTypeEnum.unitsFraction

                    Case SlurryCON.SRHSLURRY
                        .OutputCtrlName = "Density Slurry"
                        TempString = "Density Slurry"
                        .SetHeaderText(TempString)
                        .VRText = "Rho Slry = "
                        .Description = "Density of slurry mixture in the pipe"
                        .UnitType = UnitTypeEnum.unitsDensity

                    Case SlurryCON.SRHSOL
                        .OutputCtrlName = "Density Solid"
                        TempString = "Density Solid"
                        .SetHeaderText(TempString)
                        .VRText = "Rho Sld = "
                        .Description = "Density of solids in the pipe"
                        .UnitType = UnitTypeEnum.unitsDensity

                    Case SlurryCON.SRHFLUID
                        .OutputCtrlName = "Density Clear Fluid"
                        TempString = "Density Fluid"
                        .SetHeaderText(TempString)
                        .VRText = "Rho Fld = "
                        .Description = "Density of clear fluid in the pipe"
                        .UnitType = UnitTypeEnum.unitsDensity

                    ' Iw and Im are head-loss gradients based on clear water, and Jm on slurry
                    ' density; all three use unitsHeadLossPerLength.
                    Case SlurryCON.SIWFLUID
                        .OutputCtrlName = "Iw"
                        TempString = "Iw"
                        .SetHeaderText(TempString)
                        .VRText = "Iw = "
                        .Description = "Head loss of clear water only per length of pipe - does not include the added head gradient due to slurry"
                        .UnitType = UnitTypeEnum.unitsHeadLossPerLength
                    Case SlurryCON.SIMSLURRY
                        .OutputCtrlName = "Im"
                        TempString = "Im"
                        .SetHeaderText(TempString)
                        .VRText = "Im = "
                        .Description = "Head loss of slurry mixture per length of pipe. Based on clear water. This includes frictional losses only"
                        .UnitType = UnitTypeEnum.unitsHeadLossPerLength
                        .AppDefault = 2

                    Case SlurryCON.SIJSLURRY
                        .OutputCtrlName = "Jm"
                        TempString = "Jm"
                        .SetHeaderText(TempString)
                        .VRText = "Jm = "
                        .Description = "Head loss of slurry mixture per length of pipe. Based on slurry mixture density. This includes frictional losses only"
                        .UnitType = UnitTypeEnum.unitsHeadLossPerLength
                        .AppDefault = 3

                    Case SlurryCON.SVISSLURRY
                        .OutputCtrlName = "Viscosity Slurry"
                        TempString = "Viscosity Slurry"
                        .SetHeaderText(TempString)
                        .VRText = "Visc. Slry = "
                        .Description = "Effective viscosity of slurry mixture in the pipe"
                        .UnitType = UnitTypeEnum.unitsViscositydyn
                    Case SlurryCON.SVISFLUID
                        .OutputCtrlName = "Viscosity Clear Fluid"
                        TempString = "Viscosity Fluid"
                        .SetHeaderText(TempString)
                        .VRText = "Visc. Fld = "
                        .Description = "Viscosity of clear fluid in the pipe"
                        .UnitType = UnitTypeEnum.unitsViscositydyn
                    ' V50, terminal velocity and the settling velocities use unitsVelocity.
                    Case SlurryCON.SV50
                        .OutputCtrlName = "V50"
                        TempString = "V50"
                        .SetHeaderText(TempString)
                        .VRText = "V50 = "
                        .Description = "Value of mean velocity at which 50% of solids are suspended by fluid"
                        .UnitType = UnitTypeEnum.unitsVelocity
                    Case SlurryCON.SVT
                        .OutputCtrlName = "Terminal Velocity"
                        TempString = "Vt"
                        .SetHeaderText(TempString)
                        .VRText = "Vt = "
                        .Description = "Terminal velocity of the solids (Vt)"
                        .UnitType = UnitTypeEnum.unitsVelocity

                    Case SlurryCON.SVSM
                        .OutputCtrlName = "Velocity Settling Maximum (Vsm)"
                        TempString = "Settling Velocity Maximum"
                        .SetHeaderText(TempString)
                        .VRText = "Vsm = "
                        .Description = "Settling or deposition velocity (Vsm), the maximum of Vs"
                        .UnitType = UnitTypeEnum.unitsVelocity
                        .AppDefault = 5

                    ' M, Chw, Reynolds number, the friction factors and the velocity ratios reset
                    ' UsesUnits to False, since the slurry defaults set True.
                    Case SlurryCON.SM
                        .OutputCtrlName = "M"
                        TempString = "M"
                        .SetHeaderText(TempString)
                        .VRText = "M = "
                        .Description = "Coefficient relating relative excess pressure gradient (im-if)/(Sm-Sf) to mean velocity and V50"
                        .UsesUnits = False
                        .UnitType = -1
                    ' Particle and pipe diameters all use unitsDiameter.
                    Case SlurryCON.SD50
                        .OutputCtrlName = "d50"
                        TempString = "d50"
                        .SetHeaderText(TempString)
                        .VRText = "d50 = "
                        .Description = "Mass-median particle diameter"
                        .UnitType = UnitTypeEnum.unitsDiameter
                    Case SlurryCON.SD85
                        .OutputCtrlName = "d85"
                        TempString = "d85"
                        .SetHeaderText(TempString)
                        .VRText = "d85 = "
                        .Description = "Diameter for which 85% (by mass) of the particles are finer"
                        .UnitType = UnitTypeEnum.unitsDiameter
                    Case SlurryCON.SDI
                        .OutputCtrlName = "Pipe Diameter"
                        TempString = "Pipe Diameter"
                        .SetHeaderText(TempString)
                        .VRText = "ID = "
                        .Description = "Inside diameter of the pipe"
                        .UnitType = UnitTypeEnum.unitsDiameter
                    ' Per the descriptions, dH Fluid is Im times length and dH Slurry is Jm times
                    ' length; for example an Im of 0.02 over a length of 500 gives 10. The slurry
                    ' head loss is position 7 and the pressure drop below is 8.
                    Case SlurryCON.SDHF
                        .OutputCtrlName = "Head Loss - Clear Fluid"
                        TempString = "dH Fluid"
                        .SetHeaderText(TempString)
                        .VRText = "dH Fld = "
                        .Description = "Total head loss based on clear fluid density (Im * Length)"
                        .UnitType = UnitTypeEnum.unitsHead
                    Case SlurryCON.SDHM
                        .OutputCtrlName = "Head Loss - Slurry"
                        TempString = "dH Slurry"
                        .SetHeaderText(TempString)
                        .VRText = "dH Slry = "
                        .Description = "Total head loss based on slurry mixture density (Jm * Length)"
                        .UnitType = UnitTypeEnum.unitsHead
                        .AppDefault = 7

                    Case SlurryCON.SDP
                        .OutputCtrlName = "Pressure Drop Total"
                        TempString = "dP"
                        .SetHeaderText(TempString)
                        .VRText = "dP Slry = "
                        .Description = "Total pressure loss based on slurry mixture density"
                        .UnitType = UnitTypeEnum.unitsPressureLoss
                        .AppDefault = 8

                    Case SlurryCON.SVM
                        .OutputCtrlName = "Velocity"
                        TempString = "Velocity"
                        .SetHeaderText(TempString)
                        .VRText = "V = "
                        .Description = "Mean velocity of slurry based on entire pipe diameter"
                        .UnitType = UnitTypeEnum.unitsVelocity
                        .AppDefault = 4
                    Case SlurryCON.SMMSLR
                        .OutputCtrlName = "Mass Flow Rate"
                        TempString = "Mass Flow Rate"
                        .SetHeaderText(TempString)
                        .VRText = "m' = "
                        .Description = "Mass Flow Rate"
                        .UnitType = UnitTypeEnum.unitsMassFlow
                        .AppDefault = 9
                    Case SlurryCON.SMMSOL
                        .OutputCtrlName = "Mass Flow Rate Solids"
                        TempString = "Mass Flow Solids"
                        .SetHeaderText(TempString)
                        .VRText = "m' Sld = "
                        .Description = "Mass flow rate of solids in slurry"
                        .UnitType = UnitTypeEnum.unitsMassFlow

                    Case SlurryCON.SMMFLUID
                        .OutputCtrlName = "Mass Flow Rate Liquid"
                        TempString = "Mass Flow Liquid"
                        .SetHeaderText(TempString)
                        .VRText = "m' Liq = "
                        .Description = "Mass flow rate of liquid in slurry"
                        .UnitType = UnitTypeEnum.unitsMassFlow

                    Case SlurryCON.SVSLR
                        .OutputCtrlName = "Volumetric Flow Rate Slurry"
                        TempString = "Vol Flow Slurry"
                        .SetHeaderText(TempString)
                        .VRText = "Q Slry = "
                        .Description = "Volumetric flow rate of slurry mixture"
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                        .AppDefault = 10
                    Case SlurryCON.SVRSOL
                        .OutputCtrlName = "Volumetric Flow Rate Solids"
                        TempString = "Vol Flow Solids"
                        .SetHeaderText(TempString)
                        .VRText = "Q Sld = "
                        .Description = "Volumetric flow rate of solids in slurry"
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow

                    Case SlurryCON.SVRFLUID
                        .OutputCtrlName = "Volumetric Flow Rate Liquid"
                        TempString = "Vol Flow Liquid"
                        .SetHeaderText(TempString)
                        .VRText = "Q Liq = "
                        .Description = "Volumetric flow rate of liquid in slurry"
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                    Case SlurryCON.SHW
                        .OutputCtrlName = "Chw"
                        TempString = "Chw"
                        .SetHeaderText(TempString)
                        .VRText = "Chw = "
                        .Description = "Effective Hazen Williams factor"
                        .UsesUnits = False
                        .UnitType = -1
                    ' Pipe angle uses unitsAngle, the same type as the pump four-quadrant angle in
                    ' the junction graph table.
                    Case SlurryCON.SANGLE
                        .OutputCtrlName = "Pipe Angle"
                        TempString = "Pipe Angle"
                        .SetHeaderText(TempString)
                        .VRText = "Angle = "
                        .Description = "Angle of the pipe in the positive flow direction"
                        .UnitType = UnitTypeEnum.unitsAngle


                    Case SlurryCON.SREYN
                        .OutputCtrlName = "Reynolds Number"
                        TempString = "Re"
                        .SetHeaderText(TempString)
                        .VRText = "Re Slry = "
                        .Description = "Reynolds number of slurry based on effective slurry viscosity"
                        .UsesUnits = False
                        .UnitType = -1

                    ' Delivered solids uses the mass unit type, unlike the flows around it.
                    Case SlurryCON.SDELIVSOL
                        .OutputCtrlName = "Delivered Solids"
                        TempString = "Delivered Solids"
                        .SetHeaderText(TempString)
                        .VRText = "Dlvd Sld = "
                        .Description = "Delivered Solids"
                        .UnitType = UnitTypeEnum.unitsMass
                        ' Delivered solids is archived at the XTS level and hidden when XTSEnabled
                        ' is False. This hidden state is the only DisplayStatus the transient copy
                        ' carries over.
                        If XTSEnabled = False Then
                            .DisplayStatus = -1
                        End If
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS

                    Case SlurryCON.SFFRICSLR
                        .OutputCtrlName = "Friction Factor Slurry"
                        TempString = "Friction Factor Slurry"
                        .SetHeaderText(TempString)
                        .VRText = "f Slry = "
                        .Description = "Effective friction factor of slurry"
                        .UsesUnits = False
                        .UnitType = -1
                    Case SlurryCON.SFFRICFLUID
                        .OutputCtrlName = "Friction Factor Clear Fluid"
                        TempString = "Friction Factor Fluid"
                        .SetHeaderText(TempString)
                        .VRText = "f Fld = "
                        .Description = "Effective friction factor of fluid part of slurry"
                        .UsesUnits = False
                        .UnitType = -1
                    ' SREMG is fixed at 36, so the members after it count on from there: SIMINUSIW
                    ' is 37, SVMSM 38, and so on to SWD_HE at 85.
                    Case SlurryCON.SREMG
                        .OutputCtrlName = "Im - Iw / Sm - Sw"
                        TempString = "(Im - Iw) / (Sm - Sw)"
                        .SetHeaderText(TempString)
                        .VRText = "(Im-Iw)/(Sm-Sw) = "
                        .Description = "Relative excess pressure gradient"
                        .UsesUnits = False
                        .UnitType = -1
                        .AppDefault = 11

                    ' Im - Iw and the ratio above are unitless in this table, though Im and Iw
                    ' themselves use per-length head-loss units.
                    Case SlurryCON.SIMINUSIW
                        .OutputCtrlName = "Im - Iw"
                        TempString = "Im - Iw"
                        .SetHeaderText(TempString)
                        .VRText = "(Im-Iw) = "
                        .Description = "Solids effect pressure gradient"
                        .UsesUnits = False
                        .UnitType = -1

                    Case SlurryCON.SVMSM
                        .OutputCtrlName = "Velocity Ratio (Vm/Vsm)"
                        TempString = "Vm/Vsm"
                        .SetHeaderText(TempString)
                        .VRText = "Vm/Vsm = "
                        .Description = "Ratio of mean velocity to maximum settling velocity"
                        .UsesUnits = False
                        .UnitType = -1
                        .AppDefault = 6

                    ' SEC uses its own unitsSpecificEnergyConsumption type.
                    Case SlurryCON.SSPENGCON
                        .OutputCtrlName = "Specific Energy Consumption (SEC)"
                        TempString = "SEC"
                        .SetHeaderText(TempString)
                        .VRText = "SEC = "
                        .Description = "Specific Energy Consumption required by a pump"
                        .UnitType = UnitTypeEnum.unitsSpecificEnergyConsumption
                    ' The minimum-Im values, 40 to 43, are velocity, gradient, volumetric flow and
                    ' mass flow for horizontal orientation.
                    Case SlurryCON.SVIMMIN
                        .OutputCtrlName = "Velocity at Minimum Im"
                        TempString = "V at Min Im"
                        .SetHeaderText(TempString)
                        .VRText = "V at Min Im = "
                        .Description = "Mean velocity of slurry based on entire pipe diameter at minimum Im and horizontal orientation"
                        .UnitType = UnitTypeEnum.unitsVelocity
                    Case SlurryCON.SIMMIN
                        .OutputCtrlName = "Im Minimum"
                        TempString = "Im Min"
                        .SetHeaderText(TempString)
                        .VRText = "Im Min = "
                        .Description = "Minimum value of head loss of slurry mixture per length of pipe. Based on clear water for horizontal orientation"
                        .UnitType = UnitTypeEnum.unitsHeadLossPerLength
                    Case SlurryCON.SVRIMMIN
                        .OutputCtrlName = "Volumetric Flow at Minimum Im"
                        TempString = "Vol Flow at Min Im"
                        .SetHeaderText(TempString)
                        .VRText = "Q at Min Im = "
                        .Description = "Volumetric flow rate of slurry at minimum Im and horizontal orientation"
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                    Case SlurryCON.SMMIMMIN
                        .OutputCtrlName = "Mass Flow at Minimum Im"
                        TempString = "Mass Flow at Min Im"
                        .SetHeaderText(TempString)
                        .VRText = "m' at Min Im = "
                        .Description = "Mass flow rate of slurry at minimum Im and horizontal orientation"
                        .UnitType = UnitTypeEnum.unitsMassFlow
                    ' The standard values, 44 to 47, give velocity, Jm, volumetric flow and mass
                    ' flow where Jm equals If.
                    Case SlurryCON.SVSTD
                        .OutputCtrlName = "Velocity Standard (at Jm equals If)"
                        TempString = "V Standard"
                        .SetHeaderText(TempString)
                        .VRText = "V Std = "
                        .Description = "Mean velocity of slurry based on entire pipe diameter when Jm = If with horizontal orientation"
                        .UnitType = UnitTypeEnum.unitsVelocity
                    Case SlurryCON.SJMSTD
                        .OutputCtrlName = "Jm Standard (at Jm equals If)"
                        TempString = "Jm Standard"
                        .SetHeaderText(TempString)
                        .VRText = "Jm Std = "
                        .Description = "Value of head loss of slurry mixture per length of pipe which equals If with horizontal orientation"
                        .UnitType = UnitTypeEnum.unitsHeadLossPerLength
                    Case SlurryCON.SVRSTD
                        .OutputCtrlName = "Volumetric Flow Standard (at Jm equals If)"
                        TempString = "Vol Flow Standard"
                        .SetHeaderText(TempString)
                        .VRText = "Q Std = "
                        .Description = "Volumetric flow rate of slurry when Jm = If with horizontal orientation"
                        .UnitType = UnitTypeEnum.unitsVolumetricFlow
                    Case SlurryCON.SMMSTD
                        .OutputCtrlName = "Mass Flow Standard (at Jm equals If)"
                        TempString = "Mass Flow Standard"
                        .SetHeaderText(TempString)
                        .VRText = "m' Std = "
                        .Description = "Mass flow rate of slurry when Jm = If with horizontal orientation"
                        .UnitType = UnitTypeEnum.unitsMassFlow
                    Case SlurryCON.SVS
                        .OutputCtrlName = "Velocity Settling (Vs)"
                        TempString = "Settling Velocity"
                        .SetHeaderText(TempString)
                        .VRText = "Vs = "
                        .Description = "Settling or deposition velocity (Vs)"
                        .UnitType = UnitTypeEnum.unitsVelocity
                    Case SlurryCON.SVMS
                        .OutputCtrlName = "Velocity Ratio (Vm/Vs)"
                        TempString = "Vm/Vs"
                        .SetHeaderText(TempString)
                        .VRText = "Vm/Vs = "
                        .Description = "Ratio of mean velocity to settling velocity (Vs)"
                        .UsesUnits = False
                        .UnitType = -1

                    ' The 4-Component Model fractions Xf, Xp, Xh and Xs are unitless; the I, J and
                    ' dP sets that follow give one value for each of the four regimes.
                    Case SlurryCON.S4CMXF
                        .OutputCtrlName = "4CM Carrier Fluid Fraction Xf"
                        TempString = "Xf"
                        .SetHeaderText(TempString)
                        .VRText = "Xf = "
                        .Description = "Ratio of solids classifed as the carrier fluid flow regime of the 4-Component Model"
                        .UsesUnits = False
                        .UnitType = -1
                    Case SlurryCON.S4CMXP
                        .OutputCtrlName = "4CM Pseudo-homogeneous Fraction Xp"
                        TempString = "Xp"
                        .SetHeaderText(TempString)
                        .VRText = "Xp = "
                        .Description = "Ratio of solids classified as the pseudo-homogeneous flow regime of the 4-Component Model"
                        .UsesUnits = False
                        .UnitType = -1
                    Case SlurryCON.S4CMXH
                        .OutputCtrlName = "4CM Heterogeneous Fraction Xh"
                        TempString = "Xh"
                        .SetHeaderText(TempString)
                        .VRText = "Xh = "
                        .Description = "Ratio of solids classified as the heterogeneous flow regime of the 4-Component Model"
                        .UsesUnits = False
                        .UnitType = -1
                    Case SlurryCON.S4CMXS
                        .OutputCtrlName = "4CM Fully Stratified Fraction Xs"
                        TempString = "Xs"
                        .SetHeaderText(TempString)
                        .VRText = "Xs = "
                        .Description = "Ratio of solids classified as the fully stratified flow regime of the 4-Component Model"
                        .UsesUnits = False
                        .UnitType = -1

                    Case SlurryCON.SGI1
                        .OutputCtrlName = "I1 - Carrier Fluid"
                        TempString = "I1"
                        .SetHeaderText(TempString)
                        .VRText = "I1 = "
                        .Description = "For 4-Component Model only. Slurry gradient of carrier fluid component, based on clear water density."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHeadLossPerLength
                    Case SlurryCON.SGI2
                        .OutputCtrlName = "I2 - Pseudo-homogeneous"
                        TempString = "I2"
                        .SetHeaderText(TempString)
                        .VRText = "I2 = "
                        .Description = "For 4-Component Model only. Slurry gradient of pseudo-homogeneous component, based on clear water density."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHeadLossPerLength
                    Case SlurryCON.SGI3
                        .OutputCtrlName = "I3 - Heterogeneous"
                        TempString = "I3"
                        .SetHeaderText(TempString)
                        .VRText = "I3 = "
                        .Description = "For 4-Component Model only. Slurry gradient of heterogeneous component, based on clear water density."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHeadLossPerLength
                    Case SlurryCON.SGI4
                        .OutputCtrlName = "I4 - Fully Stratified"
                        TempString = "I4"
                        .SetHeaderText(TempString)
                        .VRText = "I4 = "
                        .Description = "For 4-Component Model only. Slurry gradient of fully stratified component, based on clear water density."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHeadLossPerLength

                    Case SlurryCON.SGJ1
                        .OutputCtrlName = "J1 - Carrier Fluid"
                        TempString = "J1"
                        .SetHeaderText(TempString)
                        .VRText = "J1 = "
                        .Description = "For 4-Component Model only. Slurry gradient of carrier fluid component, based on slurry mixture density."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHeadLossPerLength
                    Case SlurryCON.SGJ2
                        .OutputCtrlName = "J2 - Pseudo-homogeneous"
                        TempString = "J2"
                        .SetHeaderText(TempString)
                        .VRText = "J2 = "
                        .Description = "For 4-Component Model only. Slurry gradient of pseudo-homogeneous component, based on slurry mixture density."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHeadLossPerLength
                    Case SlurryCON.SGJ3
                        .OutputCtrlName = "J3 - Heterogeneous"
                        TempString = "J3"
                        .SetHeaderText(TempString)
                        .VRText = "J3 = "
                        .Description = "For 4-Component Model only. Slurry gradient of heterogeneous component, based on slurry mixture density."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHeadLossPerLength
                    Case SlurryCON.SGJ4
                        .OutputCtrlName = "J4 - Fully Stratified"
                        TempString = "J4"
                        .SetHeaderText(TempString)
                        .VRText = "J4 = "
                        .Description = "For 4-Component Model only. Slurry gradient of fully stratified component, based on slurry mixture density."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHeadLossPerLength

                    Case SlurryCON.SGP1
                        .OutputCtrlName = "dP1 - Carrier Fluid"
                        TempString = "dP1"
                        .SetHeaderText(TempString)
                        .VRText = "dP1 = "
                        .Description = "For 4-Component Model only. Pressure drop of carrier fluid component, based on slurry mixture density."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressureLoss
                    Case SlurryCON.SGP2
                        .OutputCtrlName = "dP2 - Pseudo-homogeneous"
                        TempString = "dP2"
                        .SetHeaderText(TempString)
                        .VRText = "dP2 = "
                        .Description = "For 4-Component Model only. Pressure drop of pseudo-homogeneous component, based on slurry mixture density."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressureLoss
                    Case SlurryCON.SGP3
                        .OutputCtrlName = "dP3 - Heterogeneous"
                        TempString = "dP3"
                        .SetHeaderText(TempString)
                        .VRText = "dP3 = "
                        .Description = "For 4-Component Model only. Pressure drop of heterogeneous component, based on slurry mixture density."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressureLoss
                    Case SlurryCON.SGP4
                        .OutputCtrlName = "dP4 - Fully Stratified"
                        TempString = "dP4"
                        .SetHeaderText(TempString)
                        .VRText = "dP4 = "
                        .Description = "For 4-Component Model only. Pressure drop of fully stratified component, based on slurry mixture density."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressureLoss

                    ' Vsm and V50 per regime, then the d50 values per regime and ds, use velocity
                    ' or diameter unit types.
                    Case SlurryCON.SVSMH
                        .OutputCtrlName = "Vsm - Heterogeneous"
                        TempString = "Vsmh"
                        .SetHeaderText(TempString)
                        .VRText = "Vsmh = "
                        .Description = "For 4-Component Model only. Maximum Vsm value of the heterogeneous flow regime. Calculation made relative to d50,h value."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVelocity
                    Case SlurryCON.SVSMS
                        .OutputCtrlName = "Vsm - Fully Stratified"
                        TempString = "Vsms"
                        .SetHeaderText(TempString)
                        .VRText = "Vsms = "
                        .Description = "For 4-Component Model only. Maximum Vsm value of the fully stratified flow regime. Calculation made relative to ds value."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVelocity

                    Case SlurryCON.SV50H
                        .OutputCtrlName = "V50 - Heterogeneous"
                        TempString = "V50h"
                        .SetHeaderText(TempString)
                        .VRText = "V50h = "
                        .Description = "For 4-Component Model only. Mean Velocity at which 50% of heterogeneous solids are suspended by fluid."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVelocity
                    Case SlurryCON.SV50S
                        .OutputCtrlName = "V50 - Fully Stratified"
                        TempString = "V50s"
                        .SetHeaderText(TempString)
                        .VRText = "V50s = "
                        .Description = "For 4-Component Model only. Mean Velocity at which 50% of fully stratified solids are suspended by fluid."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsVelocity

                    Case SlurryCON.SDIP
                        .OutputCtrlName = "d50p"
                        TempString = "d50p"
                        .SetHeaderText(TempString)
                        .VRText = "d50p = "
                        .Description = "For 4-Component Model only. Mass-median pseudo-homogeneous particle diameter."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsDiameter
                    Case SlurryCON.SDIH
                        .OutputCtrlName = "d50h"
                        TempString = "d50h"
                        .SetHeaderText(TempString)
                        .VRText = "d50h = "
                        .Description = "For 4-Component Model only. Mass-median heterogeneous particle diameter."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsDiameter
                    Case SlurryCON.SDIS
                        .OutputCtrlName = "d50s"
                        TempString = "d50s"
                        .SetHeaderText(TempString)
                        .VRText = "d50s = "
                        .Description = "For 4-Component Model only. Mass-median fully stratified particle diameter."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsDiameter
                    Case SlurryCON.SDIS0
                        .OutputCtrlName = "ds"
                        TempString = "ds"
                        .SetHeaderText(TempString)
                        .VRText = "ds = "
                        .Description = "For 4-Component Model only. Minimum fully stratified particle diameter."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsDiameter

                    ' Entries 74 to 85 describe the Wasp-Durand model; the two Cv/CvA ratios are
                    ' unitless, and the homogeneous and heterogeneous Cv use fractions.
                    Case SlurryCON.SWD_CVPCVPP
                        .OutputCtrlName = "Cv/CvA"
                        TempString = "Cv/CvA"
                        .SetHeaderText(TempString)
                        .VRText = "Cv/CvA = "
                        .Description = "For Wasp-Durand only. Solid Cv at pipe cross-section wall per Solid Cv at pipe center. Called C/CA or CTop/CCenter."
                        .UsesUnits = False
                        .UnitType = -1
                    Case SlurryCON.SWD_CVPCVPPAT95S
                        .OutputCtrlName = "Cv/CvA at d95"
                        TempString = "Cv/CvA95"
                        .SetHeaderText(TempString)
                        .VRText = "Cv/CvA95 = "
                        .Description = "For Wasp-Durand only. Value of Cv/CvA for particle size corresponding to 95% of solids passing through mesh."
                        .UsesUnits = False
                        .UnitType = -1

                    Case SlurryCON.SWD_CVHOM
                        .OutputCtrlName = "Cv - Homogeneous"
                        TempString = "Cv Hom."
                        .SetHeaderText(TempString)
                        .VRText = "Cv Hom. = "
                        .Description = "For Wasp-Durand only. Volumetric concentration of homogeneous component. Also referred to as vehicle Cv."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsFraction
                    Case SlurryCON.SWD_CVHET
                        .OutputCtrlName = "Cv - Heterogeneous"
                        TempString = "Cv Het."
                        .SetHeaderText(TempString)
                        .VRText = "Cv Het. = "
                        .Description = "For Wasp-Durand only. Volumetric concentration of heterogeneous component."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsFraction

                    Case SlurryCON.SWD_RHOHM
                        .OutputCtrlName = "Density Homogeneous"
                        TempString = "Rho Hom."
                        .SetHeaderText(TempString)
                        .VRText = "Rho Hom. = "
                        .Description = "For Wasp-Durand only. Density for homogeneous component slurry only."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsDensity

                    Case SlurryCON.SWD_VISCHM
                        .OutputCtrlName = "Viscosity Homogeneous"
                        TempString = "Visc. Hom."
                        .SetHeaderText(TempString)
                        .VRText = "Visc. Hom. = "
                        .Description = "For Wasp-Durand only. Apparent viscosity for homogeneous component slurry only."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsViscositydyn

                    Case SlurryCON.SWD_FFRICHM
                        .OutputCtrlName = "Friction Factor Homogeneous"
                        TempString = "f Hom."
                        .SetHeaderText(TempString)
                        .VRText = "f Hom. = "
                        .Description = "For Wasp-Durand only. Darcy friction factor for homogeneous component slurry only."
                        .UsesUnits = False
                        .UnitType = -1
                    Case SlurryCON.SWD_IHM
                        .OutputCtrlName = "I Homogeneous"
                        TempString = "I Hom."
                        .SetHeaderText(TempString)
                        .VRText = "I Hom. = "
                        .Description = "For Wasp-Durand only. Slurry gradient of homogeneous component, based on clear water density."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHeadLossPerLength
                    Case SlurryCON.SWD_IHET
                        .OutputCtrlName = "I Heterogeneous"
                        TempString = "I Het."
                        .SetHeaderText(TempString)
                        .VRText = "I Het. = "
                        .Description = "For Wasp-Durand only. Slurry gradient of heterogeneous component, based on clear water density."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsHeadLossPerLength
                    Case SlurryCON.SWD_D95
                        .OutputCtrlName = "d95"
                        TempString = "d95"
                        .SetHeaderText(TempString)
                        .VRText = "d95 = "
                        .Description = "For Wasp-Durand only. Diameter for which 95% (by mass) of the particles are finer."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsDiameter

                    ' Yield stress uses unitsPressure; the Hedstrom number that follows is
                    ' unitless.
                    Case SlurryCON.SWD_YS
                        .OutputCtrlName = "Apparent Yield Stress"
                        TempString = "Yield Stress"
                        .SetHeaderText(TempString)
                        .VRText = "Tau Yld. = "
                        .Description = "For Wasp-Durand only. Apparent yield stress of the slurry. Used in Hanks' Friction Model."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsPressure
                    Case SlurryCON.SWD_HE
                        .OutputCtrlName = "Hedstrom Number"
                        TempString = "He"
                        .SetHeaderText(TempString)
                        .VRText = "He = "
                        .Description = "For Wasp-Durand only. Apparent Hedstrom number of the slurry. Used in Hanks' Friction Model."
                        .UsesUnits = False
                        .UnitType = -1

                    Case Else
                        ' Reached by 35 and 86 to 88. No ArchiveTransient or Description is
                        ' assigned, so these slots keep Always from the loop defaults and the
                        ' constructor's description.
                        .DisplayStatus = -1
                        .OutputCtrlName = "Undefined"
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                End Select
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next NextIndex

        '----------
        ReDim ComponentData.SlurryTransOutputParams(NumSlurryVars)

        'Set up the asic properites for the object
        For NextIndex = 1 To NumSlurryVars
            ' Entries are rebuilt here and then filled from SlurryOutputParams at the same index,
            ' so the two tables stay aligned slot for slot.
            ComponentData.SlurryTransOutputParams(NextIndex) = New OutputParameter
            With ComponentData.SlurryTransOutputParams(NextIndex)
                .ID = NextIndex
                .DisplayStatus = 0
                .AppDefault = 0
                ' CanBeSorted starts False and is replaced by the steady value for mirrored slots
                ' and for SPIPE, so it ends True for those unless the steady arm turned it off.
                .CanBeSorted = False
                .InputType = False
                .TextOnlyOutput = False 'NOTE: this is valid for PipeTrans
                .UsesUnits = True
                ' N/A and the empty description do not survive on any slot, since each branch
                ' below, mirror, SPIPE or Case Else, assigns both VRText and Description.
                .VRText = "N/A"
                .Description = ""
                .AppDefault = 0
                ' Never is only a starting value. Mirrored entries replace it with the steady
                ' archive level.
                .ArchiveTransient = archivelevelEnum.archivelevelNever

                'NOTE: NEED TO stay in sync w/ ComponentData.SlurryOutputParams
                If ComponentData.SlurryOutputParams(NextIndex).ArchiveTransient <> 0 Then
                    ' Whether a slot mirrors the steady entry depends only on that entry's
                    ' ArchiveTransient compared with zero, not on its DisplayStatus or on which
                    ' steady arm set it.
                    .OutputCtrlName = ComponentData.SlurryOutputParams(NextIndex).OutputCtrlName
                    ' The header is passed from the steady entry's HeaderNoUnits, so the steady
                    ' table must already have run SetHeaderText for this index.
                    .SetHeaderText(ComponentData.SlurryOutputParams(NextIndex).HeaderNoUnits)
                    .VRText = ComponentData.SlurryOutputParams(NextIndex).VRText
                    .Description = ComponentData.SlurryOutputParams(NextIndex).Description
                    ' UsesUnits and UnitType are copied as a pair, keeping the steady rule that
                    ' unitless columns pair False with -1.
                    .UsesUnits = ComponentData.SlurryOutputParams(NextIndex).UsesUnits
                    .UnitType = ComponentData.SlurryOutputParams(NextIndex).UnitType
                    .CanBeSorted = ComponentData.SlurryOutputParams(NextIndex).CanBeSorted
                    .OutputGroup = ComponentData.SlurryOutputParams(NextIndex).OutputGroup
                    .InputType = ComponentData.SlurryOutputParams(NextIndex).InputType
                    .TextOnlyOutput = ComponentData.SlurryOutputParams(NextIndex).TextOnlyOutput
                    ' AppDefault is copied here, and RemoveAppDefaultGaps is called on the
                    ' finished table afterward.
                    .AppDefault = ComponentData.SlurryOutputParams(NextIndex).AppDefault
                    ' Only the hidden state (-1) is carried across. Any other steady
                    ' DisplayStatus, such as DisplayStatusSort, becomes the 0 set at the top of
                    ' this loop.
                    If ComponentData.SlurryOutputParams(NextIndex).DisplayStatus = -1 Then
                        .DisplayStatus = -1
                    End If
                    ' The mirrored entry takes the steady archive level, replacing the Never
                    ' default set above.
                    .ArchiveTransient = ComponentData.SlurryOutputParams(NextIndex).ArchiveTransient
                Else
                    Select Case NextIndex
                        ' This is reached only when the steady ArchiveTransient is zero. SPIPE is
                        ' listed here so the pipe name column keeps its text even then. It keeps
                        ' DisplayStatus 0 and ArchiveTransient Never from the loop defaults.
                        Case SlurryCON.SPIPE
                            .OutputCtrlName = ComponentData.SlurryOutputParams(NextIndex).OutputCtrlName
                            .SetHeaderText(ComponentData.SlurryOutputParams(NextIndex).HeaderNoUnits)
                            .VRText = ComponentData.SlurryOutputParams(NextIndex).VRText
                            .Description = ComponentData.SlurryOutputParams(NextIndex).Description
                            .UsesUnits = ComponentData.SlurryOutputParams(NextIndex).UsesUnits
                            .UnitType = ComponentData.SlurryOutputParams(NextIndex).UnitType
                            .CanBeSorted = ComponentData.SlurryOutputParams(NextIndex).CanBeSorted
                            .OutputGroup = ComponentData.SlurryOutputParams(NextIndex).OutputGroup
                            .InputType = ComponentData.SlurryOutputParams(NextIndex).InputType
                            .TextOnlyOutput = ComponentData.SlurryOutputParams(NextIndex).TextOnlyOutput
                            ' SPIPE copies the same fields as the mirror branch except
                            ' DisplayStatus and ArchiveTransient.
                            .AppDefault = ComponentData.SlurryOutputParams(NextIndex).AppDefault

                        ' Any other slot whose steady ArchiveTransient is zero is hidden and
                        ' labelled Undefined here, even if the steady slurry table shows it.
                        Case Else
                            .DisplayStatus = -1
                            .OutputCtrlName = "Undefined"
                            TempString = "Undefined"
                            .SetHeaderText(TempString)
                            .VRText = "Undefined = "
                            .Description = "Undefined"
                            .UsesUnits = False
                            .UnitType = -1
                            .CanBeSorted = False
                            .InputType = True
                            .TextOnlyOutput = True
                    End Select
                End If
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next NextIndex

        ' This runs only after the whole transient slurry table is set. The AppDefault positions
        ' above are copied from the steady table, and slots that went to Case Else keep AppDefault
        ' 0.
        Call RemoveAppDefaultGaps(NumSlurryVars, ComponentData.SlurryTransOutputParams)

        '----------------------------
        'Non-XTS Forces  ACG & CONTIN

        ReDim ComponentData.ForceSumOutputParams(ForceSumNumOutputs)

        'Set up the asic properites for the object
LoopTop7:
        ' Worked example: ForceSumNumOutputs is 16; arms cover 1 to 7 and 10 to 16, so 8 and 9 go
        ' to Case Else.
        For NextIndex = 1 To ForceSumNumOutputs
            ' No ObjType and no ArchiveTransient are assigned anywhere in this loop, so force
            ' entries keep the constructor's values for both.
            ComponentData.ForceSumOutputParams(NextIndex) = New OutputParameter
            With ComponentData.ForceSumOutputParams(NextIndex)
                .ID = NextIndex
                .DisplayStatus = 0
                .AppDefault = 0
                ' Only the force set name is made sortable in this table. The pipe and station IDs
                ' are text-only inputs and stay unsortable.
                .CanBeSorted = False
                .InputType = False
                .TextOnlyOutput = False 'NOTE: this is valid for Forces
                .UsesUnits = True
                ' Every named arm overwrites N/A and the empty description; only 8 and 9, through
                ' Case Else, keep the empty description.
                .VRText = "N/A"
                .Description = ""
                .AppDefault = 0
                .SpecialOptions = 0

                Select Case NextIndex
                    Case 1
                        .OutputCtrlName = "Force Set Name"
                        TempString = "Set Name"
                        .SetHeaderText(TempString)
                        .VRText = "Set = "
                        .UsesUnits = False
                        .UnitType = -1
                        .AppDefault = 1
                        .Description = "Name of the force set"
                        .InputType = True
                        .TextOnlyOutput = True
                        .CanBeSorted = True
                        ' AppDefault is set to 1 twice in this arm. The value is the same either
                        ' way.
                        .AppDefault = 1

                    ' Maximum absolute force is position 2 of the default force view.
                    Case 2
                        .OutputCtrlName = "Maximum Absolute Force"
                        TempString = "Maximum Absolute"
                        .SetHeaderText(TempString)
                        .VRText = "F Abs. Max = "
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsFORCE
                        .Description = "Maximum force (in both positive and negative directions) over time for this force set"
                        ' SpecialOptions holds the raw value 1 for force magnitudes and 2 for
                        ' their times, not named enum members.
                        .SpecialOptions = 1
                        .AppDefault = 2

                    Case 3
                        .OutputCtrlName = "Maximum Absolute Force Time"
                        TempString = "Max Abs Time"
                        .SetHeaderText(TempString)
                        .VRText = "F Abs. Max Time = "
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsTime
                        .Description = "Time when maximum absolute force occurs for this force set"
                        .SpecialOptions = 2
                        ' The time-of-maximum columns use DisplayStatusSort. The force values they
                        ' belong to keep 0.
                        .DisplayStatus = DisplayStatusSort

                    ' Positive and negative maxima carry SpecialOptions 1, like the absolute
                    ' maximum, but they are not in the default view.
                    Case 4
                        .OutputCtrlName = "Maximum Positive Force"
                        TempString = "Maximum Positive"
                        .SetHeaderText(TempString)
                        .VRText = "F Max Pos. = "
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsFORCE
                        .Description = "Maximum force in the positive direction over time for this force set"
                        .SpecialOptions = 1

                    Case 5
                        .OutputCtrlName = "Maximum Positive Force Time"
                        TempString = "Max Pos Time"
                        .SetHeaderText(TempString)
                        .VRText = "F Max Pos Time = "
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsTime
                        .Description = "Time when maximum positive force occurs for this force set"
                        .SpecialOptions = 2
                        .DisplayStatus = DisplayStatusSort

                    Case 6
                        .OutputCtrlName = "Maximum Negative Force"
                        TempString = "Maximum Negative"
                        .SetHeaderText(TempString)
                        .VRText = "F Max Neg = "
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsFORCE
                        .Description = "Maximum force in the negative direction over time for this force set"
                        .SpecialOptions = 1

                    Case 7
                        .OutputCtrlName = "Maximum Negative Force Time"
                        TempString = "Max Neg Time"
                        .SetHeaderText(TempString)
                        .VRText = "F Max Neg Time = "
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsTime
                        .Description = "Time when maximum negative force occurs for this force set"
                        .SpecialOptions = 2
                        .DisplayStatus = DisplayStatusSort

                    ' Average and RMS forces keep SpecialOptions 0 from the defaults, unlike the
                    ' maxima.
                    Case 10
                        .OutputCtrlName = "Average Force"
                        TempString = "Average"
                        .SetHeaderText(TempString)
                        .VRText = "F Avg. = "
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsFORCE
                        .Description = "Average force over time for this force set"

                    Case 11
                        .OutputCtrlName = "Force RMS"
                        TempString = "RMS Value"
                        .SetHeaderText(TempString)
                        .VRText = "F RMS = "
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsFORCE
                        .Description = "Root-mean-square value of all forces over time"

                    ' Starting pipe and station are positions 3 and 4; ending pipe and station
                    ' below end at 5 and 6.
                    Case 12
                        .OutputCtrlName = "Starting Pipe ID"
                        TempString = "Start Pipe ID"
                        .SetHeaderText(TempString)
                        .VRText = "Set Start Pipe = "
                        .UsesUnits = False
                        .UnitType = -1
                        .Description = "The ID of the starting pipe"
                        .AppDefault = 3
                        .InputType = True
                        .TextOnlyOutput = True
                        .CanBeSorted = False

                    Case 13
                        .OutputCtrlName = "Starting Pipe Station"
                        TempString = "Start Pipe Station"
                        .SetHeaderText(TempString)
                        .VRText = "Set Start Stn = "
                        .UsesUnits = False
                        .UnitType = -1
                        .Description = "The station in the starting pipe"
                        .AppDefault = 4
                        .InputType = True
                        .TextOnlyOutput = True
                        .CanBeSorted = False

                    Case 14
                        .OutputCtrlName = "Ending Pipe ID"
                        TempString = "End Pipe ID"
                        .SetHeaderText(TempString)
                        .VRText = "Set End Pipe = "
                        .UsesUnits = False
                        .UnitType = -1
                        ' The later assignment in this arm wins, so the ending pipe ID sits at
                        ' position 5 and the ending station at position 6.
                        .AppDefault = 1
                        .Description = "The ID of the ending pipe"
                        .AppDefault = 5
                        .InputType = True
                        .TextOnlyOutput = True
                        .CanBeSorted = False

                    Case 15
                        .OutputCtrlName = "Ending Pipe Station"
                        TempString = "End Pipe Station"
                        .SetHeaderText(TempString)
                        .VRText = "Set End Stn. = "
                        .UsesUnits = False
                        .UnitType = -1
                        .AppDefault = 1
                        .Description = "The station in the ending pipe"
                        .AppDefault = 6
                        .InputType = True
                        .TextOnlyOutput = True
                        .CanBeSorted = False

                    ' Peak to peak is a force value yet uses DisplayStatusSort, like the
                    ' time-of-maximum columns, and keeps SpecialOptions 0.
                    Case 16
                        .OutputCtrlName = "Peak to Peak"
                        TempString = "Peak to Peak"
                        .SetHeaderText(TempString)
                        .VRText = "F Pk to Pk = "
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.unitsFORCE
                        .Description = "Maximum peak-to-peak over time"
                        .DisplayStatus = DisplayStatusSort

                    Case Else
                        .DisplayStatus = -1
                        .OutputCtrlName = "Undefined"
                        TempString = "Undefined"
                        .SetHeaderText(TempString)
                        .VRText = "Undefined = "
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                End Select

                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next NextIndex

        '--------------------------------------
        'SPECIAL PARAMETERS for the Pipe|JunctionS for the ListCtrls on CURRENT FORMS

        '-------
        ReDim ComponentData.PipeSpecialParams(PipeNumSpecialParams)

        'Set up the asic properites for the object
LoopTopP:
        ' The special parameter loops have no Case Else, so an index beyond the listed arms keeps
        ' only the loop defaults, with no name or header. Unlike the tables above, no ENGLISH
        ' copies are made for these entries.
        For NextIndex = 1 To PipeNumSpecialParams
            ' Each slot gets a fresh object; nothing sets UnitType or UsesUnits in the defaults,
            ' so the arms set both.
            ComponentData.PipeSpecialParams(NextIndex) = New OutputParameter
            With ComponentData.PipeSpecialParams(NextIndex)
                .ID = NextIndex
                .ObjType = OutParamObjType.CompTypePipe
                .DisplayStatus = 0
                .AppDefault = 0
                .CanBeSorted = True
                .InputType = True 'NOTE:  MUST be set so that updating of values on Forms will work correctly
                ' Every special parameter is both an input and text-only.
                .TextOnlyOutput = True
                .ArchiveTransient = archivelevelEnum.archivelevelAlways

                ' Indices are matched as literal numbers; PipeNumSpecialParams is 5, so 1 to 5 all
                ' have arms here.
                Select Case NextIndex
                    Case 1
                        .OutputCtrlName = "Pipe Name"
                        TempString = "Name"
                        .SetHeaderText(TempString)
                        .VRText = ""
                        .Description = "User assigned name for pipe"
                        .UsesUnits = False
                        .UnitType = -1
                    Case 2
                        .OutputCtrlName = "Pipe Number"
                        TempString = "Number"
                        .SetHeaderText(TempString)
                        .VRText = ""
                        .Description = "User assigned number for pipe"
                        .UsesUnits = False
                        .UnitType = -1
                    Case 3
                        .OutputCtrlName = "Pipe Size"
                        TempString = "Size"
                        .SetHeaderText(TempString)
                        .VRText = ""
                        .Description = "User assigned size for pipe"
                        .UsesUnits = False
                        .UnitType = -1
                    Case 4
                        .OutputCtrlName = "Pipe Type/Schedule"
                        TempString = "Type/Schedule"
                        .SetHeaderText(TempString)
                        .VRText = ""
                        .Description = "User assigned type/schedule for pipe"
                        .UsesUnits = False
                        .UnitType = -1
                    Case 5
                        .OutputCtrlName = "Pipe Workspace Symbols"
                        ' The workspace symbols column is given an empty header text.
                        TempString = ""
                        .SetHeaderText(TempString)
                        .VRText = ""
                        .Description = "Special pipe symbols (Special Conditions, Fittings && Losses, etc.)"
                        .UsesUnits = False
                        .UnitType = -1

                End Select
            End With
        Next NextIndex

        '-------
        ReDim ComponentData.JctSpecialParams(JctNumSpecialParams)

        'Set up the asic properites for the object
LoopTopJ:
        ' Slot 0 of JctSpecialParams stays Nothing. Indices above 3 get no text, because this
        ' Select has no Case Else.
        For NextIndex = 1 To JctNumSpecialParams
            ' JctNumSpecialParams is 3, so arms 1 to 3 cover every slot built here.
            ComponentData.JctSpecialParams(NextIndex) = New OutputParameter
            With ComponentData.JctSpecialParams(NextIndex)
                .ID = NextIndex
                .ObjType = OutParamObjType.CompTypeJunction
                .DisplayStatus = 0
                .AppDefault = 0
                .CanBeSorted = True
                .InputType = True 'NOTE:  MUST be set so that updating of values on Forms will work correctly
                .TextOnlyOutput = True
                .ArchiveTransient = archivelevelEnum.archivelevelAlways

                Select Case NextIndex
                    ' Junction name and number match the pipe special entries 1 and 2; there is no
                    ' size or type entry, and the symbols column comes third.
                    Case 1
                        .OutputCtrlName = "Junction Name"
                        TempString = "Name"
                        .SetHeaderText(TempString)
                        .VRText = ""
                        .Description = "User assigned name for junction"
                        .UsesUnits = False
                        .UnitType = -1
                    Case 2
                        .OutputCtrlName = "Junction Number"
                        TempString = "Number"
                        .SetHeaderText(TempString)
                        .VRText = ""
                        .Description = "User assigned number for junction"
                        .UsesUnits = False
                        .UnitType = -1
                    Case 3
                        .OutputCtrlName = "Junction Workspace Symbols"
                        TempString = ""
                        .SetHeaderText(TempString)
                        .VRText = ""
                        .Description = "Special junction symbols (Special Conditions, Inflow/Outflow, etc.)"
                        .UsesUnits = False
                        .UnitType = -1

                End Select
            End With
        Next NextIndex

        'Update the language manager
        If LanguageObj IsNot Nothing Then
            ' This runs last so it sees every table built above. When LanguageObj is Nothing it is
            ' skipped, and the text stays as set in this routine.
            LanguageObj.UpdateLanguage(True, False)
        End If
    End Sub
End Module
