' Turns a pair of codes, an object type and a change parameter, into the English label shown for
' that parameter. The one function uses a two-level Select Case: the outer level picks the
' junction or pipe table, and the inner level maps the parameter code to a fixed string literal.
' The same parameter code can map to different labels depending on the object type, so both
' arguments must be read together. The only outside state read is the EXE_Mode flag, which decides
' whether runtime errors are suppressed, and nothing is written back to the arguments.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors
Imports System.Windows.Forms
Imports DevExpress.XtraPrinting.Native.ExportOptionsPropertiesNames
Imports System.Data.SqlClient

Partial Module ComponentData

    ''' <summary>
    ''' The label is returned by assigning to the function name rather than by Return, so each
    ''' branch only sets the result and control then drops to End Function past the Select blocks.
    ''' Both arguments are passed ByRef but only read, so the caller's variables come back
    ''' unchanged. Friend limits callers to the same assembly. When no branch assigns a value, the
    ''' String result keeps its default of Nothing.
    ''' </summary>
    Friend Function GetChangeParamText(ByRef ObjType As ObjTypesEnum, ByRef ParamID As ChangeParamsEnum) As String

        ' With EXE_Mode True, On Error Resume Next is enabled for the rest of this call, so a
        ' runtime error makes execution continue at the next statement instead of raising to the
        ' caller. With EXE_Mode False no handler is installed and errors propagate normally.
        ' Because the statement sits inside the If, the choice is made once per call, on entry.
        If EXE_Mode = True Then
            On Error Resume Next
        End If

        ' Only junction and pipe object types have label tables. Any other ObjType value matches
        ' neither case, and this level has no Case Else, so the function returns Nothing rather
        ' than an "Unknown Parameter" message. A caller that joins the result with & gets an empty
        ' string in that case.
        Select Case ObjType
            ' Junction table, grouped by junction kind (air valve, area change, check valve,
            ' control valve, and so on). Select Case in VB does not fall through, so the first
            ' matching Case yields exactly one literal, and the order of the groups has no effect
            ' on which label is chosen.
            Case ObjTypesEnum.objtypeJct
                Select Case ParamID
                    ' The first entries reuse parameter codes whose names start with prmPipe but
                    ' give them junction meanings. For example, prmPipeDesignFctAddLoss yields
                    ' "Inlet Elevation" here, while the pipe table below maps the same code to
                    ' "Design Factor for Fittings & Losses", so the same code gives different text
                    ' for the two object types.
                    Case ChangeParamsEnum.prmPipeDesignFctAddLoss
                        GetChangeParamText = "Inlet Elevation"
                    Case ChangeParamsEnum.prmPipeDesignFctHT
                        GetChangeParamText = "Outlet Elevation"
                    Case ChangeParamsEnum.prmPipeDesignFct
                        GetChangeParamText = "Design Factor"
                    Case ChangeParamsEnum.prmPipeSpecialCond
                        GetChangeParamText = "Special Conditions"
                    ' This Case has no statement, and VB does not fall through into the next Case.
                    ' So prmPipeOptLevel with a junction selects no label: the function returns
                    ' Nothing, not "Junction Name" and not the Case Else message.
                    Case ChangeParamsEnum.prmPipeOptLevel
                    Case ChangeParamsEnum.prmPipeName
                        GetChangeParamText = "Junction Name"
                    ' For junctions, prmPipeInitialGuessFlowrate is shown as a pressure guess,
                    ' whereas the pipe table labels the same code "Initial Flow Guess".
                    Case ChangeParamsEnum.prmPipeInitialGuessFlowrate
                        GetChangeParamText = "Pressure Initial Guess"
                    Case ChangeParamsEnum.prmJctCommInitialGuessTemperature
                        GetChangeParamText = "Temperature Initial Guess"
                    Case ChangeParamsEnum.prmJctAirValveType
                        GetChangeParamText = "Valve Type"
                    Case ChangeParamsEnum.prmJctAirValveOrificeCdAInflow
                        GetChangeParamText = "Full Open Orifice CdA Inflow"
                    Case ChangeParamsEnum.prmJctAirValveOrificeCdAOutflow
                        GetChangeParamText = "Full Open Orifice CdA Outlow"
                    Case ChangeParamsEnum.prmJctAirValveOrificeCdAIntermediate
                        GetChangeParamText = "Full Open Orifice CdA Intermediate"
                    Case ChangeParamsEnum.prmJctAirValveGasPressure
                        GetChangeParamText = "Gas External Pressure"
                    Case ChangeParamsEnum.prmJctAirValveGasTemperature
                        GetChangeParamText = "Gas Temperature"
                    Case ChangeParamsEnum.prmJctAirValveInitialGasMass
                        GetChangeParamText = "Initial Gas Mass"
                    Case ChangeParamsEnum.prmJctAirValveCrackPressure
                        GetChangeParamText = "Inlet Cracking Pressure"
                    Case ChangeParamsEnum.prmJctAirValveTrigger
                        GetChangeParamText = "Intermediate Orifice Activation Value"
                    Case ChangeParamsEnum.prmJctAChangeLossValue
                        GetChangeParamText = "User Specified K"
                    ' Labels are not unique across the table. "CdA (for sonic choking)" is
                    ' returned for the area change, check valve, elbow, general component,
                    ' orifice, relief valve, screen, spray, valve and venturi CdA codes. As a
                    ' result, a label cannot be mapped back to a single parameter code.
                    Case ChangeParamsEnum.prmJctAChangeCdA
                        GetChangeParamText = "CdA (for sonic choking)"
                    Case ChangeParamsEnum.prmJctBranchImposedFlow
                        GetChangeParamText = "Source/Sink Flow Rate"
                    Case ChangeParamsEnum.prmJctBranchImposedTemp
                        GetChangeParamText = "Source/Sink Temperature"
                    Case ChangeParamsEnum.prmJctCheckVlvLossValue
                        GetChangeParamText = "Full Open Loss Value"
                    Case ChangeParamsEnum.prmJctCheckVlvFBArea
                        GetChangeParamText = "Disk/Plug Area"
                    Case ChangeParamsEnum.prmJctCheckVlvEstVelDecelerationInterval
                        GetChangeParamText = "Deceleration Calculation Interval"
                    Case ChangeParamsEnum.prmJctCheckVlvFBSwingDistanceToCG
                        GetChangeParamText = "Distance to CG"
                    Case ChangeParamsEnum.prmJctCheckVlvCustomVelForwardCloseVelocity
                        GetChangeParamText = "Forward Velocity to Close Valve"
                    Case ChangeParamsEnum.prmJctCheckVlvFBSwingInertia
                        GetChangeParamText = "Disk Inertia"
                    Case ChangeParamsEnum.prmJctCheckVlvFBTransMaxLength
                        GetChangeParamText = "Plug Max Travel Length"
                    Case ChangeParamsEnum.prmJctCheckVlvEstVelMinVelocityToOpen
                        GetChangeParamText = "Min. Velocity Required to Fully Open Valve (Vo)"
                    Case ChangeParamsEnum.prmJctCheckVlvCustomVelPressureToOpen
                        GetChangeParamText = "Delta Pressure/Head to Reopen"
                    Case ChangeParamsEnum.prmJctCheckVlvFBSpringConst
                        GetChangeParamText = "Spring Constant"
                    Case ChangeParamsEnum.prmJctCheckVlvFBTransSpringForce
                        GetChangeParamText = "Spring Force with Valve Closed"
                    Case ChangeParamsEnum.prmJctCheckVlvFBSwingSpringTorque
                        GetChangeParamText = "Spring Torque with Valve Closed"
                    Case ChangeParamsEnum.prmJctCheckVlvFBWeight
                        GetChangeParamText = "Disk/Plug Submerged Weight"
                    Case ChangeParamsEnum.prmJctCheckVlvXt
                        GetChangeParamText = "Xt Value"
                    Case ChangeParamsEnum.prmJctCheckVlvCdA
                        GetChangeParamText = "CdA (for sonic choking)"
                    ' prmJctCtrlValveXt is labelled "Xt When Full Open", while the check valve,
                    ' relief valve and plain valve Xt codes each return "Xt Value". Text therefore
                    ' differs even between codes with parallel names.
                    Case ChangeParamsEnum.prmJctCtrlValveSetting
                        GetChangeParamText = "Setpoint"
                    Case ChangeParamsEnum.prmJctCtrlValveFullOpenLoss
                        GetChangeParamText = "Loss When Fully Open"
                    Case ChangeParamsEnum.prmJctCtrlValveXt
                        GetChangeParamText = "Xt When Full Open"
                    Case ChangeParamsEnum.prmJctElbowLossValue
                        GetChangeParamText = "User Specified K"
                    Case ChangeParamsEnum.prmJctElbowCdA
                        GetChangeParamText = "CdA (for sonic choking)"
                    ' Known-flow junctions here and known-pressure junctions at
                    ' prmJctPresKnownTemp both return the bare label "Temperature" for their
                    ' temperature codes. Tank, orifice and relief valve temperature codes return
                    ' qualified labels instead.
                    Case ChangeParamsEnum.prmJctFlowKnownFlowSet
                        GetChangeParamText = "Flow Rate"
                    Case ChangeParamsEnum.prmJctFlowKnownFlowTemp
                        GetChangeParamText = "Temperature"
                    Case ChangeParamsEnum.prmJctGasAccInitialGas
                        GetChangeParamText = "Initial Gas Volume"
                    Case ChangeParamsEnum.prmJctGasAccPolyConst
                        GetChangeParamText = "Polytropic Constant in Transient"
                    Case ChangeParamsEnum.prmJctGasAccTankVolume
                        GetChangeParamText = "Tank Volume"
                    Case ChangeParamsEnum.prmJctGasAccTankHeight
                        GetChangeParamText = "Tank Height"
                    Case ChangeParamsEnum.prmJctGasAccTankLength
                        GetChangeParamText = "Tank Length"
                    Case ChangeParamsEnum.prmJctGasAccTankDiameter
                        GetChangeParamText = "Tank Diameter"
                    Case ChangeParamsEnum.prmJctGasAccTankMaxGasVolume
                        GetChangeParamText = "Maximum Gas Volume"
                    Case ChangeParamsEnum.prmJctGasAccTankMinGasVolume
                        GetChangeParamText = "Minimum Gas Volume"
                    Case ChangeParamsEnum.prmJctGasAccTankPrechargePress
                        GetChangeParamText = "Precharge Gas Pressure"
                    Case ChangeParamsEnum.prmJctGasAccTankPrechargeVol
                        GetChangeParamText = "Precharge Gas Volume"
                    Case ChangeParamsEnum.prmJctGasAccTankPrechargeTemp
                        GetChangeParamText = "Precharge Gas Temperature"
                    ' "K Factor" is shared by the general component, heat exchanger and screen
                    ' loss codes. The area change and elbow loss codes return "User Specified K",
                    ' and the orifice, relief valve, valve and venturi loss codes return "Loss
                    ' Value".
                    Case ChangeParamsEnum.prmJctGenCompLossValue
                        GetChangeParamText = "K Factor"
                    Case ChangeParamsEnum.prmJctGenCompCdA
                        GetChangeParamText = "CdA (for sonic choking)"
                    ' prmJctHEXDesignFctHT is the only junction code whose label is a design
                    ' factor for heat transfer. The generic prmPipeDesignFctHT code above is
                    ' labelled "Outlet Elevation" for junctions instead.
                    Case ChangeParamsEnum.prmJctHEXLossValue
                        GetChangeParamText = "K Factor"
                    Case ChangeParamsEnum.prmJctHEXHeatRate
                        GetChangeParamText = "Heat Rate Into System"
                    Case ChangeParamsEnum.prmJctHEXControlTemp
                        GetChangeParamText = "Controlled Outlet Temperature"
                    Case ChangeParamsEnum.prmJctHEXSecFlow
                        GetChangeParamText = "Secondary Fluid Flow Rate"
                    Case ChangeParamsEnum.prmJctHEXSecTemp
                        GetChangeParamText = "Secondary Fluid Inlet Temperature"
                    Case ChangeParamsEnum.prmJctHEXSecSpecHeat
                        GetChangeParamText = "Secondary Fluid Specific Heat"
                    Case ChangeParamsEnum.prmJctHEXOverallHTCoef
                        GetChangeParamText = "Overall Heat Transfer Coefficient"
                    Case ChangeParamsEnum.prmJctHEXHTArea
                        GetChangeParamText = "Heat Transfer Area"
                    Case ChangeParamsEnum.prmJctHEXDesignFctHT
                        GetChangeParamText = "Design Factor - Heat Transfer"
                    Case ChangeParamsEnum.prmJctLiquidAccInitialVolume
                        GetChangeParamText = "Initial Volume"
                    Case ChangeParamsEnum.prmJctLiquidAccElasticity
                        GetChangeParamText = "Elasticity"
                    Case ChangeParamsEnum.prmJctOrificeLossValue
                        GetChangeParamText = "Loss Value"
                    Case ChangeParamsEnum.prmJctOrificeBackPres
                        GetChangeParamText = "Exit Pressure"
                    Case ChangeParamsEnum.prmJctOrificeBackTemp
                        GetChangeParamText = "Exit Temperature"
                    Case ChangeParamsEnum.prmJctOrificeAreaOrDiameter
                        GetChangeParamText = "Area/Diamerter"
                    Case ChangeParamsEnum.prmJctOrificeCdA
                        GetChangeParamText = "CdA (for sonic choking)"
                    Case ChangeParamsEnum.prmJctPresKnownPressureSet
                        GetChangeParamText = "Pressure Setting"
                    Case ChangeParamsEnum.prmJctPresKnownTemp
                        GetChangeParamText = "Temperature"
                    Case ChangeParamsEnum.prmJctPresKnownCdA
                        GetChangeParamText = "CdA"
                    ' Two pump speed codes coexist. prmJctPumpSpeed returns a percentage label
                    ' ("Fixed Speed (%)"), while prmJctPumpSpeedRPM returns the rated speed in
                    ' rpm, so a caller must pass the code that matches the value it shows.
                    Case ChangeParamsEnum.prmJctPumpSpeed
                        GetChangeParamText = "Fixed Speed (%)"
                    Case ChangeParamsEnum.prmJctPumpFlow
                        GetChangeParamText = "Steady/Average Flow Rate"
                    Case ChangeParamsEnum.prmJctPumpControlPoint
                        GetChangeParamText = "Control Setpoint"
                    Case ChangeParamsEnum.prmJctPumpSpeedRPM
                        GetChangeParamText = "Rated Pump Speed (rpm)"
                    Case ChangeParamsEnum.prmJctPumpChkVlvVelToClose
                        GetChangeParamText = "Forward Velocity to Close Combined Check Valve"
                    Case ChangeParamsEnum.prmJctPumpChkVlvDeltaHeadReopen
                        GetChangeParamText = "Delta Pressure to Re-Open Combined Check Valve"
                    Case ChangeParamsEnum.prmJctPumpSubmergedSuctionPress
                        GetChangeParamText = "Submerged Suction Pressure"
                    Case ChangeParamsEnum.prmJctPumpImpellerRatioPct
                        GetChangeParamText = "Trimmed Impeller Ratio as Percent"
                    Case ChangeParamsEnum.prmJctPumpPDNumHeads
                        GetChangeParamText = "Number of Heads"
                    Case ChangeParamsEnum.prmJctPumpPDOperatingSpeed
                        GetChangeParamText = "Operating Speed"
                    Case ChangeParamsEnum.prmJctPumpNominalEff
                        GetChangeParamText = "Nominal Efficiency"
                    Case ChangeParamsEnum.prmJctPumpSurfacePressureHGL
                        GetChangeParamText = "Liquid Surface Pressure/HGL"
                    Case ChangeParamsEnum.prmJctPumpLiquidDepth
                        GetChangeParamText = "Liquid Depth"
                    Case ChangeParamsEnum.prmJctPumpSuctionTeperature
                        GetChangeParamText = "Submerged Suction Temperature"
                    Case ChangeParamsEnum.prmJctPumpPolyConst
                        GetChangeParamText = "Polytropic Constant"
                    ' The relief valve's back-pressure code reads "Exit Head/Pressure", whereas
                    ' the plain valve's prmJctVlvBackPres reads "Back Pressure". Set, blowdown,
                    ' over, remote high and remote low pressures each get a distinct label.
                    Case ChangeParamsEnum.prmJctReliefVlvLossValue
                        GetChangeParamText = "Loss Value"
                    Case ChangeParamsEnum.prmJctReliefVlvSetPres
                        GetChangeParamText = "Set Pressure"
                    Case ChangeParamsEnum.prmJctReliefVlvBackPres
                        GetChangeParamText = "Exit Head/Pressure"
                    Case ChangeParamsEnum.prmJctReliefVlvExitTemp
                        GetChangeParamText = "Exit Temperature"
                    Case ChangeParamsEnum.prmJctReliefVlvXt
                        GetChangeParamText = "Xt Value"
                    Case ChangeParamsEnum.prmJctReliefVlvCdA
                        GetChangeParamText = "CdA (for sonic choking)"
                    Case ChangeParamsEnum.prmJctReliefVlvBlowdownPres
                        GetChangeParamText = "Blowdown Pressure"
                    Case ChangeParamsEnum.prmJctReliefVlvOverPres
                        GetChangeParamText = "Overpressure"
                    Case ChangeParamsEnum.prmJctReliefVlvRemoteHighPres
                        GetChangeParamText = "Remote High Pressure"
                    Case ChangeParamsEnum.prmJctReliefVlvRemoteLowPres
                        GetChangeParamText = "Remote Low Pressure"
                    Case ChangeParamsEnum.prmJctScreenLossValue
                        GetChangeParamText = "K Factor"
                    Case ChangeParamsEnum.prmJctScreenCdA
                        GetChangeParamText = "CdA (for sonic choking)"
                    ' For spray junctions, the loss-value code is labelled as a discharge
                    ' coefficient rather than a K factor or loss value. The meaning of a LossValue
                    ' code therefore varies by junction kind as well as by object type.
                    Case ChangeParamsEnum.prmJctSprayLossValue
                        GetChangeParamText = "Cd (Discharge Coefficient)"
                    Case ChangeParamsEnum.prmJctSprayFlowArea
                        GetChangeParamText = "Discharge Flow Area"
                    Case ChangeParamsEnum.prmJctSprayNumHoles
                        GetChangeParamText = "Number of Holes"
                    Case ChangeParamsEnum.prmJctSprayExitPres
                        GetChangeParamText = "Exit Pressure"
                    Case ChangeParamsEnum.prmJctSprayExitTemp
                        GetChangeParamText = "Exit Temperature"
                    Case ChangeParamsEnum.prmJctSprayCdA
                        GetChangeParamText = "CdA (for sonic choking)"
                    Case ChangeParamsEnum.prmJctSurgeTankSurfacePres
                        GetChangeParamText = "Surface Pressure"
                    Case ChangeParamsEnum.prmJctSurgeTankContArea
                        GetChangeParamText = "Cross-Sectional Area"
                    ' Tank and surge tank area codes both return "Cross-Sectional Area". Surge
                    ' tank and weir surface-pressure codes both return "Surface Pressure", while
                    ' the tank's own surface-pressure code returns "Liquid Surface Pressure".
                    Case ChangeParamsEnum.prmJctTankSurfPres
                        GetChangeParamText = "Liquid Surface Pressure"
                    Case ChangeParamsEnum.prmJctTankTemp
                        GetChangeParamText = "Liquid Temperature"
                    Case ChangeParamsEnum.prmJctTankLiqSurfElev
                        GetChangeParamText = "Liquid Surface Elevation"
                    Case ChangeParamsEnum.prmJctTankLiqSurfType
                        GetChangeParamText = "Surface Elevation Type"
                    Case ChangeParamsEnum.prmJctTankBottomElev
                        GetChangeParamText = "Tank Bottom Elevation"
                    Case ChangeParamsEnum.prmJctTankArea
                        GetChangeParamText = "Cross-Sectional Area"
                    Case ChangeParamsEnum.prmJctThreeWayValveOpenPercentage
                        GetChangeParamText = "Actual Open Percentage"
                    Case ChangeParamsEnum.prmJctVlvLossValue
                        GetChangeParamText = "Loss Value"
                    Case ChangeParamsEnum.prmJctVlvRestrictArea
                        GetChangeParamText = "Restricted Flow Area"
                    Case ChangeParamsEnum.prmJctVlvOpenPercentage
                        GetChangeParamText = "Open Percentage"
                    Case ChangeParamsEnum.prmJctVlvBackPres
                        GetChangeParamText = "Back Pressure"
                    Case ChangeParamsEnum.prmJctVlvBackTemp
                        GetChangeParamText = "Back Temperature"
                    Case ChangeParamsEnum.prmJctVlvXt
                        GetChangeParamText = "Xt Value"
                    Case ChangeParamsEnum.prmJctVlvCdA
                        GetChangeParamText = "CdA (for sonic choking)"
                    Case ChangeParamsEnum.prmJctVenturiLossValue
                        GetChangeParamText = "Loss Value"
                    Case ChangeParamsEnum.prmJctVenturiCdA
                        GetChangeParamText = "CdA (for sonic choking)"
                    Case ChangeParamsEnum.prmJctVenturiFlowArea
                        GetChangeParamText = "Flow Area"
                    ' Weir codes come in upstream and downstream pairs. Only the downstream
                    ' weir-height label names its side; the upstream one reads just "Weir Height".
                    Case ChangeParamsEnum.prmJctWeirType
                        GetChangeParamText = "Weir Type"
                    Case ChangeParamsEnum.prmJctWeirSurfacePres
                        GetChangeParamText = "Surface Pressure"
                    Case ChangeParamsEnum.prmJctWeirNotchWidth
                        GetChangeParamText = "Notch Width/Angle"
                    Case ChangeParamsEnum.prmJctWeirChannelWidth
                        GetChangeParamText = "Channel Width"
                    Case ChangeParamsEnum.prmJctWeirUpstreamBottomElev
                        GetChangeParamText = "Upstream Area Bottom Elevation"
                    Case ChangeParamsEnum.prmJctWeirUpstreamWeirHeight
                        GetChangeParamText = "Weir Height"
                    Case ChangeParamsEnum.prmJctWeirUpstreamArea
                        GetChangeParamText = "Constant Upstream Cross-Sectional Area"
                    Case ChangeParamsEnum.prmJctWeirDownstreamBottomElev
                        GetChangeParamText = "Downstream Area Bottom Elevation"
                    Case ChangeParamsEnum.prmJctWeirDownstreamWeirHeight
                        GetChangeParamText = "Downstream Weir Height"
                    Case ChangeParamsEnum.prmJctWeirDownstreamArea
                        GetChangeParamText = "Constant Downstream Cross-Sectional Area"
                    ' Any parameter code not listed above ends here, including a pipe-only code.
                    ' Trace: (objtypeJct, prmPipeLength) matches no junction Case and returns
                    ' "Unknown Parameter - May be incompatible with Junction Object Type". A new
                    ' junction parameter code needs its own Case above to avoid this text.
                    Case Else
                        GetChangeParamText = "Unknown Parameter - May be incompatible with Junction Object Type"
                End Select
            ' Pipe table. It shares several codes with the junction table (design factors, special
            ' conditions, name, initial guess) but gives them pipe meanings. It lists no prmJct
            ' code, so any junction code passed with a pipe type reaches the Case Else below.
            Case ObjTypesEnum.objtypePipe
                Select Case ParamID
                    Case ChangeParamsEnum.prmPipeDesignFctAddLoss
                        GetChangeParamText = "Design Factor for Fittings & Losses"
                    Case ChangeParamsEnum.prmPipeDesignFctHT
                        GetChangeParamText = "Design Factor for Pipe Heat Transfer"
                    Case ChangeParamsEnum.prmPipeDesignFct
                        GetChangeParamText = "Design Factor for Pipe Friction"
                    Case ChangeParamsEnum.prmPipeMaterial
                        GetChangeParamText = "Pipe Material"
                    Case ChangeParamsEnum.prmPipeSpecialCond
                        GetChangeParamText = "Special Conditions"
                    ' As in the junction table, this empty Case ends the search. prmPipeOptLevel
                    ' on a pipe therefore returns Nothing instead of "ID Reduction (Scaling)".
                    Case ChangeParamsEnum.prmPipeOptLevel
                    Case ChangeParamsEnum.prmPipeScaleFactor
                        GetChangeParamText = "ID Reduction (Scaling)"
                    Case ChangeParamsEnum.prmPipeName
                        GetChangeParamText = "Pipe Name"
                    Case ChangeParamsEnum.prmPipeInitialGuessFlowrate
                        GetChangeParamText = "Initial Flow Guess"
                    Case ChangeParamsEnum.prmPipeLength
                        GetChangeParamText = "Length"
                    ' Two codes share one Case here. prmPipeNominalSizeSet and
                    ' prmPipeNominalSizeInc both return "Nominal Size", so the label alone does
                    ' not tell them apart.
                    Case ChangeParamsEnum.prmPipeNominalSizeSet, ChangeParamsEnum.prmPipeNominalSizeInc
                        GetChangeParamText = "Nominal Size"
                    Case ChangeParamsEnum.prmPipeNominalTypeSet
                        GetChangeParamText = "Nominal Material Type"
                    Case ChangeParamsEnum.prmPipeID
                        GetChangeParamText = "Pipe ID"
                    ' Rectangular duct height and width, noncylindrical flow area and wetted
                    ' perimeter, and the annulus ID and OD further down each have their own code
                    ' and label, separate from the plain "Pipe ID" above.
                    Case ChangeParamsEnum.prmPipeDuctHeight
                        GetChangeParamText = "Rectangular Duct Height"
                    Case ChangeParamsEnum.prmPipeDuctWidth
                        GetChangeParamText = "Rectangular Duct Width"
                    Case ChangeParamsEnum.prmPipeFlowArea
                        GetChangeParamText = "Noncylindrical Pipe Flow Area"
                    Case ChangeParamsEnum.prmPipeWetPerim
                        GetChangeParamText = "Noncylindrical Pipe Wetted Perimiter"
                    Case ChangeParamsEnum.prmPipeSpecifiedLoss
                        GetChangeParamText = "Additional K Factor"
                    Case ChangeParamsEnum.prmPipeRoughnessValue
                        GetChangeParamText = "Roughness value"
                    Case ChangeParamsEnum.prmPipeHeatFlux
                        GetChangeParamText = "External Heat Flux/Tracing Flux"
                    Case ChangeParamsEnum.prmPipeHeatRate
                        GetChangeParamText = "External Heat Rate"
                    Case ChangeParamsEnum.prmPipeAmbTemp
                        GetChangeParamText = "Ambient Temperature"
                    Case ChangeParamsEnum.prmPipeAmbVelocity
                        GetChangeParamText = "Ambient Fluid Velocity"
                    Case ChangeParamsEnum.prmPipeSoilTemp
                        GetChangeParamText = "Soil Surface Temperature"
                    Case ChangeParamsEnum.prmPipeBuriedDepth
                        GetChangeParamText = "Buried Pipe Depth"
                    Case ChangeParamsEnum.prmPipeWallThickness
                        GetChangeParamText = "Wall Thickness"
                    ' Wall thickness, modulus of elasticity, Poisson ratio and user wavespeed are
                    ' distinct codes, and none of their labels occurs in the junction table.
                    Case ChangeParamsEnum.prmPipeModElasticity
                        GetChangeParamText = "Modulus of Elasticity"
                    Case ChangeParamsEnum.prmPipePoissonRatio
                        GetChangeParamText = "Poisson Ratio"
                    Case ChangeParamsEnum.prmPipeUserWavespeed
                        GetChangeParamText = "User Specified Wavespeed"
                    Case ChangeParamsEnum.prmPipeUserExtConvectionCoeff
                        GetChangeParamText = "Convection Coefficient External"
                    Case ChangeParamsEnum.prmPipeUserIntConvectionCoeff
                        GetChangeParamText = "Convection Coefficient Internal"
                    Case ChangeParamsEnum.prmPipeAnnularID
                        GetChangeParamText = "Cylindrical Annulus Outer Pipe ID"
                    Case ChangeParamsEnum.prmPipeAnnularOD
                        GetChangeParamText = "Cylindrical Annulus Inner Pipe OD"
                    ' Trace: (objtypePipe, prmJctTankTemp) matches no pipe Case and returns
                    ' "Unknown Parameter - May be incompatible with Pipe Object Type". This
                    ' message differs from the junction one only in the object type it names.
                    Case Else
                        GetChangeParamText = "Unknown Parameter - May be incompatible with Pipe Object Type"
                End Select
        End Select

    End Function

End Module
