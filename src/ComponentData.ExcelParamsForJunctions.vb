' Translates a junction parameter's label text into the numeric parameter ID for that parameter,
' based on the junction's type. One private function does all the work. An outer Select Case picks
' the junction type, and an inner Select Case matches the label and returns the ID at once. Option
' Compare Text makes every label comparison in this file case-insensitive, so alternatives that
' differ only in letter case select the same branch. ErrorFlag is written only when a known
' junction type receives a label it does not list, so callers must set it before calling.
Option Compare Text
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports NationalInstruments.Common
Imports ImpulseCalcModel

Partial Module ComponentData
#Region "UI Attributes Changes - Excel"

    ''' <summary>
    ''' Returns the parameter ID for LocalString under the junction type JctType. Each matching Case
    ''' returns immediately, so the first Case that fits decides the result. When a label does not
    ''' match, the function returns Nothing, which for an enum return type is its zero default. That
    ''' value cannot be told apart from a member whose value is zero, so callers have to test
    ''' ErrorFlag rather than the returned ID. JctType is passed ByRef but is only read here, and
    ''' ErrorFlag is never cleared on success.
    ''' </summary>
    Private Function GetExcelParamForJctType(ByRef JctType As JunctionTypeEnum, ByVal LocalString As String, ByRef ErrorFlag As ChangeObjErrorEnum) As ChangeParamsEnum

        ' The outer switch chooses which label table applies, and a label is accepted only by the
        ' types that list it. For example, "Exit Pressure" is accepted for ORIFICE, RELIEF_VALVE,
        ' SPRAY and VALVE. For BRANCH the same label falls to that table's Case Else and sets
        ' chngerrInvalidParamID.
        Select Case JctType
            Case JunctionTypeEnum.AIR_VALVE
                ' Air valve labels. Each pair of alternatives maps a short and a long wording of
                ' one field to the same ID, e.g. "Initial Gas Mass In System" and "Initial Gas
                ' Mass" both yield prmJctAirValveInitialGasMass. This table has no "Design
                ' Factor", "Initial Guess Temperature", "Inlet Elevation" or "Outlet Elevation"
                ' entry, so those labels set the error flag for an air valve.
                Select Case LocalString
                    ' "Cracking Pressure" here returns prmJctAirValveCrackPressure. The relief
                    ' valve table lists the same text but returns prmJctReliefVlvSetPres, so the
                    ' ID depends on JctType as well as on the label.
                    Case "Cracking Pressure", "Inlet Cracking Pressure"
                        Return ChangeParamsEnum.prmJctAirValveCrackPressure
                    Case "Gas Pressure", "Gas External Pressure"
                        Return ChangeParamsEnum.prmJctAirValveGasPressure
                    Case "Initial Gas Mass", "Initial Gas Mass In System"
                        Return ChangeParamsEnum.prmJctAirValveInitialGasMass
                    ' The intermediate orifice activation label maps to prmJctAirValveTrigger. The
                    ' intermediate orifice CdA a few cases below has its own separate ID,
                    ' prmJctAirValveOrificeCdAIntermediate.
                    Case "Intermediate Orifice Activation", "Intermediate Orifice Activation Value"
                        Return ChangeParamsEnum.prmJctAirValveTrigger
                    ' Junction elevation is returned as the shared ID prmPipeDesignFctAddLoss. The
                    ' same value comes back for "Elevation" and "Inlet Elevation" in every table
                    ' that lists them, so the ID alone does not show which of the two labels
                    ' matched.
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    ' "Initial Guess Pressure" maps to prmPipeInitialGuessFlowrate in each table
                    ' that lists it. The ID name does not follow the label, so the mapping has to
                    ' be looked up here rather than inferred from the member name.
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    ' "Junction Name" and "Sizing/Cost Setting" appear in every junction table in
                    ' this function and always return prmPipeName and prmPipeOptLevel. Changing
                    ' either mapping therefore affects all junction types at once.
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Orifice CdA Inflow", "Full Open Orifice CdA Inflow"
                        Return ChangeParamsEnum.prmJctAirValveOrificeCdAInflow
                    Case "Orifice CdA Outflow", "Full Open Orifice CdA Outflow"
                        Return ChangeParamsEnum.prmJctAirValveOrificeCdAOutflow
                    Case "Orifice CdA Intermediate", "Full Open Orifice CdA Intermediate"
                        Return ChangeParamsEnum.prmJctAirValveOrificeCdAIntermediate
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    ' An unlisted label sets ErrorFlag to chngerrInvalidParamID and returns the
                    ' enum's zero default. The same two-step pattern closes each per-type table,
                    ' so a caller learns of an invalid label only through ErrorFlag.
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select


                'Area Change
            Case JunctionTypeEnum.AREA_CHANGE
                ' Area change labels. "Elevation" and "Inlet Elevation" both return
                ' prmPipeDesignFctAddLoss, so the two labels are interchangeable for this type,
                ' while "Outlet Elevation" returns prmPipeDesignFctHT. For example, "outlet
                ' ELEVATION" still matches through text comparison and yields prmPipeDesignFctHT.
                Select Case LocalString
                    Case "CdA (for sonic choking)"
                        Return ChangeParamsEnum.prmJctAChangeCdA
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    ' "User Specified K" is an alternative wording for the area change loss value
                    ' and returns prmJctAChangeLossValue. The elbow table uses the same pair of
                    ' labels but returns prmJctElbowLossValue.
                    Case "Loss Value", "User Specified K"
                        Return ChangeParamsEnum.prmJctAChangeLossValue
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

                'BRANCH
            Case JunctionTypeEnum.BRANCH
                ' Branch labels. Only this table accepts the imposed source/sink flow labels: two
                ' flow wordings return prmJctBranchImposedFlow, and three temperature wordings
                ' return prmJctBranchImposedTemp.
                Select Case LocalString
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Imposed Flow", "Source/Sink Flow Rate"
                        Return ChangeParamsEnum.prmJctBranchImposedFlow
                    ' The whole string is compared, so "Source/Sink Temperature" does not match
                    ' "Source/Sink Temperature/Enthalpy" by prefix. Both are listed so either
                    ' exact wording works, while a longer or trimmed variant falls to Case Else.
                    Case "Imposed Flow Temperature", "Source/Sink Temperature", "Source/Sink Temperature/Enthalpy"
                        Return ChangeParamsEnum.prmJctBranchImposedTemp
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

                'CHECK VALVE
            Case JunctionTypeEnum.CHECK_VALVE
                ' Check valve labels are grouped by the qualifier in parentheses: estimated fluid
                ' velocity, user specified fluid velocity, and force balance (swing or
                ' translating). Each field gets its own ID, e.g. "Disk Inertia (force balance)"
                ' returns prmJctCheckVlvFBSwingInertia and "Plug Max Travel Length (force
                ' balance)" returns prmJctCheckVlvFBTransMaxLength.
                Select Case LocalString
                    Case "CdA (for sonic choking)"
                        Return ChangeParamsEnum.prmJctCheckVlvCdA
                    Case "Area (Force Balance)", "Disk/Plug Area (force balance)"
                        Return ChangeParamsEnum.prmJctCheckVlvFBArea
                    ' The two alternatives here differ only in letter case, and under text
                    ' comparison either one accepts any casing. The spring constant, spring force
                    ' and spring torque pairs below behave the same way. For example,
                    ' "DECELERATION CALCULATION INTERVAL (ESTIMATED FLUID VELOCITY)" returns
                    ' prmJctCheckVlvEstVelDecelerationInterval.
                    Case "Deceleration Calculation Interval (Estimated Fluid Velocity)", "Deceleration Calculation Interval (estimated fluid velocity)"
                        Return ChangeParamsEnum.prmJctCheckVlvEstVelDecelerationInterval
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Distance To Center Of Gravity (Force Balance, Swing)", "Disk Distance To CG (force balance)"
                        Return ChangeParamsEnum.prmJctCheckVlvFBSwingDistanceToCG
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Forward Velocity To Close (User Specified Fluid Velocity)", "Forward Velocity To Close"
                        Return ChangeParamsEnum.prmJctCheckVlvCustomVelForwardCloseVelocity
                    Case "Inertia (Force Balance, Swing)", "Disk Inertia (force balance)"
                        Return ChangeParamsEnum.prmJctCheckVlvFBSwingInertia
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Loss Value", "Full Open Loss Value"
                        Return ChangeParamsEnum.prmJctCheckVlvLossValue
                    Case "Max. Travel Length (Force Balance, Translating)", "Plug Max Travel Length (force balance)"
                        Return ChangeParamsEnum.prmJctCheckVlvFBTransMaxLength
                    ' Both minimum-velocity wordings return prmJctCheckVlvEstVelMinVelocityToOpen.
                    ' The parenthesised parts, including "(Vo)", are part of the literal and must
                    ' appear exactly as listed.
                    Case "Min. Velocity To Fully Open (Estimated Fluid Velocity, Non-Dimensional)", "Min. Velocity Required To Fully Open (Vo) (estimated fluid velocity)"
                        Return ChangeParamsEnum.prmJctCheckVlvEstVelMinVelocityToOpen
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    ' Three wordings of the reopen threshold, including the "Delta ..." form,
                    ' return prmJctCheckVlvCustomVelPressureToOpen. A wording with a different
                    ' qualifier or without the parentheses is rejected.
                    Case "Pressure/Head To Reopen (User Specified Fluid Velocity)", "Pressure/Head To Reopen", "Delta Pressure/Head To Reopen (user specified)"
                        Return ChangeParamsEnum.prmJctCheckVlvCustomVelPressureToOpen
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case "Spring Constant (Force Balance)", "Spring Constant (force balance)"
                        Return ChangeParamsEnum.prmJctCheckVlvFBSpringConst
                    Case "Spring Force With Valve Closed (Force Balance, Translating)", "Spring Force With Valve Closed (force balance, translating)"
                        Return ChangeParamsEnum.prmJctCheckVlvFBTransSpringForce
                    Case "Spring Torque With Valve Closed (Force Balance, Swing)", "Spring Torque With Valve Closed (force balance, swing)"
                        Return ChangeParamsEnum.prmJctCheckVlvFBSwingSpringTorque
                    Case "Weight (Force Balance)", "Disk/Plug Submerged Weight (force balance)"
                        Return ChangeParamsEnum.prmJctCheckVlvFBWeight
                    ' "Xt Value" returns prmJctCheckVlvXt here. The control valve, relief valve
                    ' and valve tables also list "Xt Value" but return their own IDs, and only the
                    ' check valve also accepts "Xt When Full Open".
                    Case "Xt Value", "Xt When Full Open"
                        Return ChangeParamsEnum.prmJctCheckVlvXt
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

                'CONTROL VALVE
            Case JunctionTypeEnum.CONTROL_VALVE
                ' Control valve labels. "Control Setting" and "Setpoint" both return
                ' prmJctCtrlValveSetting. The pump's "Control Setpoint" is a different string that
                ' this table does not list, so it fails for a control valve.
                Select Case LocalString
                    Case "Control Setting", "Setpoint"
                        Return ChangeParamsEnum.prmJctCtrlValveSetting
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    ' The loss labels for this type return prmJctCtrlValveFullOpenLoss. "Loss
                    ' Value" is not listed here, so it sets the error flag for a control valve.
                    Case "Full Open Loss", "Loss When Fully Open"
                        Return ChangeParamsEnum.prmJctCtrlValveFullOpenLoss
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case "Xt Value"
                        Return ChangeParamsEnum.prmJctCtrlValveXt
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

                'DEAD END
            Case JunctionTypeEnum.DEAD_END
                ' A dead end accepts only six labels: Elevation, Initial Guess Pressure, Initial
                ' Guess Temperature, Inlet Elevation, Junction Name and Sizing/Cost Setting.
                ' "Design Factor", "Special Condition" and "Outlet Elevation" therefore set
                ' chngerrInvalidParamID for this type.
                Select Case LocalString
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

                'ELBOW
            Case JunctionTypeEnum.ELBOW
                ' Elbow labels have the same entries as the area change table, each with elbow
                ' IDs. The CdA label is written with a capital F, but text comparison makes that
                ' irrelevant. So "CdA (for sonic choking)" maps to prmJctElbowCdA here and to
                ' prmJctAChangeCdA for an area change.
                Select Case LocalString
                    Case "CdA (For sonic choking)"
                        Return ChangeParamsEnum.prmJctElbowCdA
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Loss Value", "User Specified K"
                        Return ChangeParamsEnum.prmJctElbowLossValue
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

                'FLOW_KNOWN
            Case JunctionTypeEnum.FLOW_KNOWN
                ' Known-flow labels. "Flow Setting" and "Flow Rate" return prmJctFlowKnownFlowSet.
                Select Case LocalString
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Flow Setting", "Flow Rate"
                        Return ChangeParamsEnum.prmJctFlowKnownFlowSet
                    ' Three temperature wordings, including the bare "Temperature", return
                    ' prmJctFlowKnownFlowTemp. The pressure-known and tank tables also list
                    ' "Temperature" but return prmJctPresKnownTemp and prmJctTankTemp there, so
                    ' the same label yields a different ID per type.
                    Case "Flow Temperature", "Temperature", "Temperature (Static)"
                        Return ChangeParamsEnum.prmJctFlowKnownFlowTemp
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

            ' Gas accumulator labels. Besides "Elevation", this type accepts "Junction Elevation",
            ' which also returns prmPipeDesignFctAddLoss. It has no inlet elevation, outlet
            ' elevation or initial guess temperature entries.
            Case JunctionTypeEnum.GAS_ACCUMULATOR
                Select Case LocalString
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Elevation", "Junction Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Initial Gas Volume"
                        Return ChangeParamsEnum.prmJctGasAccInitialGas
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Polytropic Constant In Transient"
                        Return ChangeParamsEnum.prmJctGasAccPolyConst
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    ' The tank geometry labels (volume, height, length, diameter) and the maximum
                    ' and minimum gas volume labels each return a separate gas-accumulator ID.
                    ' None of these IDs is returned for any other junction type.
                    Case "Tank Volume"
                        Return ChangeParamsEnum.prmJctGasAccTankVolume
                    Case "Tank Height"
                        Return ChangeParamsEnum.prmJctGasAccTankHeight
                    Case "Tank Length"
                        Return ChangeParamsEnum.prmJctGasAccTankLength
                    Case "Tank Diameter"
                        Return ChangeParamsEnum.prmJctGasAccTankDiameter
                    Case "Maximum Gas Volume"
                        Return ChangeParamsEnum.prmJctGasAccTankMaxGasVolume
                    Case "Minimum Gas Volume"
                        Return ChangeParamsEnum.prmJctGasAccTankMinGasVolume
                    ' The three precharge labels return prmJctGasAccTankPrechargePress,
                    ' prmJctGasAccTankPrechargeVol and prmJctGasAccTankPrechargeTemp. Labels must
                    ' match in full, so "Precharge Pressure" without "Gas" is rejected.
                    Case "Precharge Gas Pressure"
                        Return ChangeParamsEnum.prmJctGasAccTankPrechargePress
                    Case "Precharge Gas Volume"
                        Return ChangeParamsEnum.prmJctGasAccTankPrechargeVol
                    Case "Precharge Gas Temperature"
                        Return ChangeParamsEnum.prmJctGasAccTankPrechargeTemp
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

                'GENCOMP
            Case JunctionTypeEnum.GENCOMP
                ' General component labels. "K Factor" is an alternative for the loss value and
                ' returns prmJctGenCompLossValue. The heat exchanger and screen tables map the
                ' same wording to their own loss IDs.
                Select Case LocalString
                    Case "CdA (For sonic choking)"
                        Return ChangeParamsEnum.prmJctGenCompCdA
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Loss Value", "K Factor"
                        Return ChangeParamsEnum.prmJctGenCompLossValue
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

                'HEATER EXCHANGER
            Case JunctionTypeEnum.HEAT_EXCH
                ' Heat exchanger labels keep two design factors apart. "Design Factor" or "Design
                ' Factor - Friction Loss" returns the shared prmPipeDesignFct. "Heat Transfer
                ' Design Factor" or "Design Factor - Heat Transfer" returns prmJctHEXDesignFctHT.
                ' That member is distinct from prmPipeDesignFctHT, which this table returns for
                ' "Outlet Elevation".
                Select Case LocalString
                    Case "Controlled Temperature", "Controlled Outlet Temperature"
                        Return ChangeParamsEnum.prmJctHEXControlTemp
                    Case "Design Factor", "Design Factor - Friction Loss"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Heat Rate", "Heat Flow Into System"
                        Return ChangeParamsEnum.prmJctHEXHeatRate
                    Case "Heat Transfer Design Factor", "Design Factor - Heat Transfer"
                        Return ChangeParamsEnum.prmJctHEXDesignFctHT
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Loss Value", "K Factor"
                        Return ChangeParamsEnum.prmJctHEXLossValue
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    Case "Secondary Area", "Heat Transfer Area"
                        Return ChangeParamsEnum.prmJctHEXHTArea
                    ' The secondary-side labels each come with a second wording. For example,
                    ' "Secondary Convection Coefficient" and "Overall Heat Transfer Coefficient"
                    ' both return prmJctHEXOverallHTCoef, so either label selects the same field.
                    Case "Secondary Convection Coefficient", "Overall Heat Transfer Coefficient"
                        Return ChangeParamsEnum.prmJctHEXOverallHTCoef
                    Case "Secondary Flow", "Secondary Fluid Flow Rate"
                        Return ChangeParamsEnum.prmJctHEXSecFlow
                    Case "Secondary Specific Heat", "Secondary Fluid Specific Heat"
                        Return ChangeParamsEnum.prmJctHEXSecSpecHeat
                    Case "Secondary Temperature", "Secondary Fluid Inlet Temperature"
                        Return ChangeParamsEnum.prmJctHEXSecTemp
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

                'JET PUMP
            Case JunctionTypeEnum.JET_PUMP
                ' Jet pump labels are only the common set: design factor, elevations, initial
                ' guesses, name, sizing and special condition. No jet-pump-specific ID is
                ' returned, so any other label sets the error flag.
                Select Case LocalString
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

            ' Liquid accumulator labels. "Elasticity" and "Initial Volume" are its only
            ' type-specific entries. No design factor, initial guess temperature, inlet elevation
            ' or outlet elevation is listed, so those labels fail for this type.
            Case JunctionTypeEnum.LIQUID_ACCUMULATOR
                Select Case LocalString
                    Case "Elasticity"
                        Return ChangeParamsEnum.prmJctLiquidAccElasticity
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Volume"
                        Return ChangeParamsEnum.prmJctLiquidAccInitialVolume
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select
            ' Orifice labels. "Area/Diameter" is matched as one literal, slash included. "Exit
            ' Pressure" and "Exit Temperature" return prmJctOrificeBackPres and
            ' prmJctOrificeBackTemp, so the label says exit where the ID says back. The valve
            ' table uses the same exit-to-back mapping.
            Case JunctionTypeEnum.ORIFICE
                Select Case LocalString
                    Case "Area/Diameter"
                        Return ChangeParamsEnum.prmJctOrificeAreaOrDiameter
                    Case "CdA (For sonic choking)"
                        Return ChangeParamsEnum.prmJctOrificeCdA
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Exit Pressure"
                        Return ChangeParamsEnum.prmJctOrificeBackPres
                    Case "Exit Temperature"
                        Return ChangeParamsEnum.prmJctOrificeBackTemp
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Loss Value"
                        Return ChangeParamsEnum.prmJctOrificeLossValue
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

            ' Pressure-known labels. Every other CdA label carries a parenthesised "sonic choking"
            ' suffix, but this table accepts only the bare "CdA". So "CdA (For sonic choking)"
            ' fails for a pressure-known junction, and the bare "CdA" fails for every other type.
            Case JunctionTypeEnum.PRESSURE_KNOWN
                Select Case LocalString
                    Case "CdA"
                        Return ChangeParamsEnum.prmJctPresKnownCdA
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    ' "Pressure" maps to prmJctPresKnownPressureSet here. The tank table also
                    ' lists "Pressure" but returns prmJctTankSurfPres, so the junction type
                    ' decides which parameter this generic label reaches.
                    Case "Pressure Setting", "Pressure"
                        Return ChangeParamsEnum.prmJctPresKnownPressureSet
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case "Temperature"
                        Return ChangeParamsEnum.prmJctPresKnownTemp
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

            ' Pump labels. Several fields have both a form with a parenthesised pump mode and a
            ' shorter form. For example, "Number Of Heads (Positive Displacement, Periodic)" and
            ' "Number Of Heads (positive displacement)" are distinct strings that both return
            ' prmJctPumpPDNumHeads, so each wording needs its own entry.
            Case JunctionTypeEnum.PUMP
                Select Case LocalString
                    ' Three wordings reach prmJctPumpFlow, including "Steady/Average Flow Rate
                    ' (positive displacement)". The slash and parentheses are part of the literal
                    ' and must appear as shown.
                    Case "Assigned Flow", "Steady/Average Flow Rate (positive displacement)", "Fixed Flow Rate"
                        Return ChangeParamsEnum.prmJctPumpFlow
                    Case "Control Point", "Control Setpoint"
                        Return ChangeParamsEnum.prmJctPumpControlPoint
                    Case "Delta Head To Re-Open (Integral Check Valve)", "Delta Pressure To Re-Open Combined Check Valve"
                        Return ChangeParamsEnum.prmJctPumpChkVlvDeltaHeadReopen
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Forward Close Velocity (Integral Check Valve)", "Forward Velocity To Close Combined Check Valve"
                        Return ChangeParamsEnum.prmJctPumpChkVlvVelToClose
                    Case "Impeller Ratio Percentage (Trimmed Impeller)", "Trimmed Impeller Ratio As Percent"
                        Return ChangeParamsEnum.prmJctPumpImpellerRatioPct
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Number Of Heads (Positive Displacement, Periodic)", "Number Of Heads (positive displacement)"
                        Return ChangeParamsEnum.prmJctPumpPDNumHeads
                    Case "Nominal Efficiency"
                        Return ChangeParamsEnum.prmJctPumpNominalEff
                    Case "Operating Speed (Positive Displacement, Periodic)", "Operating Speed (positive displacement)"
                        Return ChangeParamsEnum.prmJctPumpPDOperatingSpeed
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    ' Three labels reach prmJctPumpSpeed: "Pump Speed (%)" and "Fixed Speed (%)"
                    ' here, and "Speed (%)" a few cases below. "Rated Speed (rpm)" is separate and
                    ' returns prmJctPumpSpeedRPM. Whole-string matching means none of these labels
                    ' can match more than one case, so their order does not change results.
                    Case "Pump Speed (%)", "Fixed Speed (%)"
                        Return ChangeParamsEnum.prmJctPumpSpeed
                    Case "Rated Speed (rpm)", "Rated Pump Speed (rpm)"
                        Return ChangeParamsEnum.prmJctPumpSpeedRPM
                    Case "Speed (%)"
                        Return ChangeParamsEnum.prmJctPumpSpeed
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    ' Each submerged-suction label returns its own ID. These are the pressure
                    ' pair, "Liquid Surface Pressure/HGL", "Liquid Depth" and "Submerged Suction
                    ' Temperature". The tank's "Liquid Surface Pressure" differs from the pump's
                    ' "Liquid Surface Pressure/HGL", so the tank wording is rejected for a pump.
                    Case "Suction Pressure (Submerged)", "Submerged Suction Pressure"
                        Return ChangeParamsEnum.prmJctPumpSubmergedSuctionPress
                    Case "Liquid Surface Pressure/HGL"
                        Return ChangeParamsEnum.prmJctPumpSurfacePressureHGL
                    Case "Liquid Depth"
                        Return ChangeParamsEnum.prmJctPumpLiquidDepth
                    Case "Submerged Suction Temperature"
                        Return ChangeParamsEnum.prmJctPumpSuctionTeperature
                    Case "Polytropic Constant"
                        Return ChangeParamsEnum.prmJctPumpPolyConst
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

                'RELIEF/SAFETY
            Case JunctionTypeEnum.RELIEF_VALVE
                ' Relief valve labels. "Back Pressure", "Exit Pressure" and "Exit Head/Pressure"
                ' all return prmJctReliefVlvBackPres. "Cracking Pressure" and "Set Pressure"
                ' return prmJctReliefVlvSetPres, while "Blowdown Pressure" and "Overpressure" each
                ' have their own ID.
                Select Case LocalString
                    Case "Back Pressure", "Exit Pressure", "Exit Head/Pressure"
                        Return ChangeParamsEnum.prmJctReliefVlvBackPres
                    Case "Blowdown Pressure"
                        Return ChangeParamsEnum.prmJctReliefVlvBlowdownPres
                    Case "CdA (For sonic choking)"
                        Return ChangeParamsEnum.prmJctReliefVlvCdA
                    Case "Cracking Pressure", "Set Pressure"
                        Return ChangeParamsEnum.prmJctReliefVlvSetPres
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Exit Temperature"
                        Return ChangeParamsEnum.prmJctReliefVlvExitTemp
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Loss Value"
                        Return ChangeParamsEnum.prmJctReliefVlvLossValue
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    Case "Overpressure"
                        Return ChangeParamsEnum.prmJctReliefVlvOverPres
                    ' The unqualified "Remote Pressure" returns the high remote pressure ID,
                    ' prmJctReliefVlvRemoteHighPres. Only the explicit "Remote Low Pressure" label
                    ' reaches prmJctReliefVlvRemoteLowPres.
                    Case "Remote High Pressure", "Remote Pressure"
                        Return ChangeParamsEnum.prmJctReliefVlvRemoteHighPres
                    Case "Remote Low Pressure"
                        Return ChangeParamsEnum.prmJctReliefVlvRemoteLowPres
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case "Xt Value"
                        Return ChangeParamsEnum.prmJctReliefVlvXt
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

                'SCREEN
            Case JunctionTypeEnum.SCREEN_LOSS
                ' Screen labels match the general component table entry for entry. The
                ' type-specific results are prmJctScreenCdA and prmJctScreenLossValue, and "K
                ' Factor" again serves as an alternative loss label.
                Select Case LocalString
                    Case "CdA (For sonic choking)"
                        Return ChangeParamsEnum.prmJctScreenCdA
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Loss Value", "K Factor"
                        Return ChangeParamsEnum.prmJctScreenLossValue
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

                'SEPARATOR
            Case JunctionTypeEnum.SEPARATOR_JCT
                ' Separator labels are the same common set as the jet pump and volume balance
                ' tables, with no type-specific entry.
                Select Case LocalString
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

                'SPRAYER
            Case JunctionTypeEnum.SPRAY
                ' Spray labels. "Flow Area" and "Discharge Flow Area" return prmJctSprayFlowArea,
                ' and "Number Of Holes" returns prmJctSprayNumHoles. "Flow Area" alone is also
                ' accepted by the venturi table, where it returns prmJctVenturiFlowArea instead.
                Select Case LocalString
                    Case "CdA (For sonic choking)"
                        Return ChangeParamsEnum.prmJctSprayCdA
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Exit Pressure"
                        Return ChangeParamsEnum.prmJctSprayExitPres
                    Case "Exit Temperature"
                        Return ChangeParamsEnum.prmJctSprayExitTemp
                    Case "Flow Area", "Discharge Flow Area"
                        Return ChangeParamsEnum.prmJctSprayFlowArea
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    ' For the spray, "Cd (Discharge Coefficient)" and "Loss Value" both return
                    ' prmJctSprayLossValue. The returned ID therefore does not show which of the
                    ' two labels was given.
                    Case "Loss Value", "Cd (Discharge Coefficient)"
                        Return ChangeParamsEnum.prmJctSprayLossValue
                    Case "Number Of Holes"
                        Return ChangeParamsEnum.prmJctSprayNumHoles
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

            ' Surge tank labels list no design factor, elevation or initial guess temperature. So
            ' "Elevation" fails for this type although most other types accept it. "Cross-Section
            ' Area (constant)" and "Cross-Sectional Area" return prmJctSurgeTankContArea, while
            ' the tank table maps "Cross-Sectional Area" to prmJctTankArea.
            Case JunctionTypeEnum.SURGE_TANK
                Select Case LocalString
                    Case "Cross-Section Area (constant)", "Cross-Sectional Area"
                        Return ChangeParamsEnum.prmJctSurgeTankContArea
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case "Surface Pressure"
                        Return ChangeParamsEnum.prmJctSurgeTankSurfacePres
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

                'TANK
            Case JunctionTypeEnum.TANK
                ' Tank labels. The tank accepts no initial guess entries and no "Outlet
                ' Elevation". Several generic wordings such as "Pressure", "Temperature" and
                ' "Cross-Sectional Area" are listed here with tank-specific IDs.
                Select Case LocalString
                    Case "Bottom Elevation", "Tank Bottom Elevation"
                        Return ChangeParamsEnum.prmJctTankBottomElev

                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct

                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss

                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case "Surface Elevation", "Liquid Surface Elevation"
                        Return ChangeParamsEnum.prmJctTankLiqSurfElev

                    ' "Surface Elevation Type" is a separate entry from "Surface Elevation" and
                    ' returns prmJctTankLiqSurfType. Whole-string matching keeps the shorter label
                    ' from catching the longer one.
                    Case "Surface Elevation Type"
                        Return ChangeParamsEnum.prmJctTankLiqSurfType
                    ' For example, JunctionTypeEnum.TANK with "liquid surface PRESSURE" matches
                    ' "Liquid Surface Pressure" under text comparison and returns
                    ' prmJctTankSurfPres. JunctionTypeEnum.TANK with "Initial Guess Pressure"
                    ' instead falls to Case Else and sets chngerrInvalidParamID.
                    Case "Surface Pressure", "Pressure", "Liquid Surface Pressure"
                        Return ChangeParamsEnum.prmJctTankSurfPres
                    Case "Tank Area", "Cross-Sectional Area"
                        Return ChangeParamsEnum.prmJctTankArea

                    Case "Temperature", "Liquid Temperature"
                        Return ChangeParamsEnum.prmJctTankTemp
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

                'TEE
            Case JunctionTypeEnum.TEE_AND_WYE
                ' Tee/wye labels are the common set without "Special Condition". That label sets
                ' the error flag for this type, although most other types accept it.
                Select Case LocalString
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

            ' Three-way valve labels list "Elevation" and "Outlet Elevation" but not "Inlet
            ' Elevation", so the inlet wording fails here. "Open Percentage" and "Actual Percent
            ' Open" return prmJctThreeWayValveOpenPercentage, which is separate from the plain
            ' valve's prmJctVlvOpenPercentage.
            Case JunctionTypeEnum.THREE_WAY_VALVE
                Select Case LocalString
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Open Percentage", "Actual Percent Open"
                        Return ChangeParamsEnum.prmJctThreeWayValveOpenPercentage
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select


                'TURBINE
            Case JunctionTypeEnum.TURBINE
                ' Turbine labels accept only inlet and outlet elevation, with no plain
                ' "Elevation", and have no initial guess temperature entry. No turbine-specific ID
                ' is returned.
                Select Case LocalString
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

                'VALVE
            Case JunctionTypeEnum.VALVE
                ' Valve labels add their own IDs to the common set for CdA, loss value, open
                ' percentage, restricted area and Xt. Exit pressure and temperature map to the
                ' back pressure and back temperature IDs. Only "Open Percentage" is listed, so the
                ' three-way valve's "Actual Percent Open" is rejected for a plain valve.
                Select Case LocalString
                    Case "CdA (For sonic choking)"
                        Return ChangeParamsEnum.prmJctVlvCdA
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Exit Pressure"
                        Return ChangeParamsEnum.prmJctVlvBackPres
                    Case "Exit Temperature"
                        Return ChangeParamsEnum.prmJctVlvBackTemp
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Loss Value"
                        Return ChangeParamsEnum.prmJctVlvLossValue
                    Case "Open Percentage"
                        Return ChangeParamsEnum.prmJctVlvOpenPercentage
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    Case "Restricted Area", "Restricted Flow Area"
                        Return ChangeParamsEnum.prmJctVlvRestrictArea
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case "Xt Value"
                        Return ChangeParamsEnum.prmJctVlvXt
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

                'VENTURI
            Case JunctionTypeEnum.VENTURI
                ' Venturi labels follow the screen and general component layout plus "Flow Area".
                ' They return prmJctVenturiCdA, prmJctVenturiFlowArea and prmJctVenturiLossValue,
                ' and "K Factor" is not accepted as a loss alternative here.
                Select Case LocalString
                    Case "CdA (For sonic choking)"
                        Return ChangeParamsEnum.prmJctVenturiCdA
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Flow Area"
                        Return ChangeParamsEnum.prmJctVenturiFlowArea
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Loss Value"
                        Return ChangeParamsEnum.prmJctVenturiLossValue
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

            ' Volume balance labels repeat the jet pump and separator set exactly, and any label
            ' outside that set gets chngerrInvalidParamID.
            Case JunctionTypeEnum.VOLUME_BALANCE
                Select Case LocalString
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

            ' Weir labels. Upstream and downstream fields come in parallel pairs (bottom
            ' elevation, cross-sectional area, weir height), each with its own ID. "Notch
            ' Width/Angle" shares prmJctWeirNotchWidth with "Notch Width", and only inlet and
            ' outlet elevation are listed, not plain "Elevation".
            Case JunctionTypeEnum.WEIR
                Select Case LocalString
                    Case "Channel Width"
                        Return ChangeParamsEnum.prmJctWeirChannelWidth
                    Case "Design Factor"
                        Return ChangeParamsEnum.prmPipeDesignFct
                    Case "Downstream Bottom Elevation"
                        Return ChangeParamsEnum.prmJctWeirDownstreamBottomElev
                    Case "Downstream Cross-Sectional Area"
                        Return ChangeParamsEnum.prmJctWeirDownstreamArea
                    Case "Downstream Weir Height"
                        Return ChangeParamsEnum.prmJctWeirDownstreamWeirHeight
                    Case "Initial Guess Pressure"
                        Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
                    Case "Initial Guess Temperature"
                        Return ChangeParamsEnum.prmJctCommInitialGuessTemperature
                    Case "Inlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctAddLoss
                    Case "Junction Name"
                        Return ChangeParamsEnum.prmPipeName
                    Case "Notch Width", "Notch Width/Angle"
                        Return ChangeParamsEnum.prmJctWeirNotchWidth
                    Case "Outlet Elevation"
                        Return ChangeParamsEnum.prmPipeDesignFctHT
                    Case "Sizing/Cost Setting"
                        Return ChangeParamsEnum.prmPipeOptLevel
                    Case "Special Condition"
                        Return ChangeParamsEnum.prmPipeSpecialCond
                    Case "Surface Pressure"
                        Return ChangeParamsEnum.prmJctWeirSurfacePres
                    Case "Upstream Bottom Elevation"
                        Return ChangeParamsEnum.prmJctWeirUpstreamBottomElev
                    Case "Upstream Cross-Sectional Area"
                        Return ChangeParamsEnum.prmJctWeirUpstreamArea
                    ' The unqualified "Weir Height" is treated as the upstream height and returns
                    ' prmJctWeirUpstreamWeirHeight. No unqualified label reaches
                    ' prmJctWeirDownstreamWeirHeight.
                    Case "Upstream Weir Height", "Weir Height"
                        Return ChangeParamsEnum.prmJctWeirUpstreamWeirHeight
                    Case "Weir Type"
                        Return ChangeParamsEnum.prmJctWeirType
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                        Return Nothing
                End Select

            ' A junction type with no table here returns the enum's zero default and leaves
            ' ErrorFlag as the caller set it. An unlisted label for a known type sets
            ' chngerrInvalidParamID instead, so the two failures are reported differently.
            Case Else
                Return Nothing
        End Select

    End Function

#End Region
End Module
